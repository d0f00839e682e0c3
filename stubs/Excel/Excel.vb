' Stand-in for Excel (a host program that can't be had here: Excel's interop needs COM, which Mono lacks).
' It holds only the types, members and enum values that the program calls, shaped as in Excel's object
' model, so the calls compile unchanged. It keeps each cell's value and formula and the properties set on
' it; made visible, it shows the active sheet in a plain window, a grid of the cells as written.

Public Enum XlHAlign
    xlHAlignCenter = -4108
    xlHAlignCenterAcrossSelection = 7
    xlHAlignRight = -4152
End Enum

Public Enum XlVAlign
    xlVAlignCenter = -4108
End Enum

Public Enum XlBordersIndex
    xlEdgeLeft = 7
    xlEdgeTop = 8
    xlEdgeBottom = 9
    xlEdgeRight = 10
    xlInsideVertical = 11
    xlInsideHorizontal = 12
End Enum

Public Enum XlLineStyle
    xlContinuous = 1
    xlDouble = -4119
End Enum

Public Enum XlBorderWeight
    xlThin = 2
    xlThick = 4
End Enum

Public Enum XlPattern
    xlPatternAutomatic = -4105
    xlPatternGray16 = 17
    xlPatternNone = -4142
    xlPatternSolid = 1
End Enum

Public Class Application
    Private frmView As SheetWindow
    Private blnVisible As Boolean

    Public ReadOnly Property Workbooks As New Workbooks(Me)
    Public ReadOnly Property ActiveWindow As New Window(Me)
    Friend Property ActiveWorkbook As Workbook

    Public Property Visible As Boolean
        Get
            Return blnVisible
        End Get
        Set(value As Boolean)
            blnVisible = value
            If value AndAlso (frmView Is Nothing OrElse frmView.IsDisposed) Then
                frmView = New SheetWindow()
                frmView.Show()
            End If
            Show_Sheet()
        End Set
    End Property

    Public ReadOnly Property Worksheets As Sheets
        Get
            Return ActiveWorkbook.Worksheets
        End Get
    End Property

    Public ReadOnly Property Selection As Object
        Get
            Return ActiveWorkbook.ActiveSheet.Selection
        End Get
    End Property

    ''' <summary>Shows the active sheet again in the window, when there is one.</summary>
    Friend Sub Show_Sheet()
        If frmView IsNot Nothing AndAlso Not frmView.IsDisposed AndAlso ActiveWorkbook IsNot Nothing Then
            frmView.Show_Sheet(ActiveWorkbook.ActiveSheet)
        End If
    End Sub

    Friend Sub Show_Cell(xlSheet As Worksheet, intRow As Integer, intCol As Integer)
        If frmView IsNot Nothing AndAlso Not frmView.IsDisposed AndAlso ActiveWorkbook IsNot Nothing AndAlso ActiveWorkbook.ActiveSheet Is xlSheet Then
            frmView.Show_Cell(xlSheet, intRow, intCol)
        End If
    End Sub
End Class

Public Class Workbooks
    Private ReadOnly objApp As Application

    Friend Sub New(objApplication As Application)
        objApp = objApplication
    End Sub

    ''' <summary>A new workbook holds three sheets, as Excel's SheetsInNewWorkbook setting of old.</summary>
    Public Function Add(Optional Template As Object = Nothing) As Workbook
        ' Template is ignored here, whereas Excel builds the new workbook from the file or sheet
        ' type it names.
        Dim xlBook As New Workbook(objApp)
        For intSheet As Integer = 1 To 3
            xlBook.Worksheets.Add_Last("Sheet" & intSheet.ToString)
        Next
        xlBook.ActiveSheet = xlBook.Worksheets.Get_Sheet(1)
        objApp.ActiveWorkbook = xlBook
        objApp.Show_Sheet()
        Return xlBook
    End Function
End Class

Public Class Workbook
    Friend ReadOnly Property Application As Application
    Public ReadOnly Property Worksheets As Sheets
    Friend Property ActiveSheet As Worksheet

    Friend Sub New(objApplication As Application)
        Application = objApplication
        Worksheets = New Sheets(Me)
    End Sub
End Class

Public Class Sheets
    Private ReadOnly xlBook As Workbook
    Private ReadOnly lstSheets As New List(Of Worksheet)

    Friend Sub New(xlWorkbook As Workbook)
        xlBook = xlWorkbook
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return lstSheets.Count
        End Get
    End Property

    ''' <summary>Index is the sheet's 1-based position.</summary>
    Default Public ReadOnly Property Item(Index As Object) As Object
        Get
            ' Only a position works here: a sheet name fails in CInt, while Excel's Sheets also
            ' accepts a sheet's name.
            Return Get_Sheet(CInt(Index))
        End Get
    End Property

    ''' <summary>As in Excel, the new sheet goes before the active sheet and becomes active.</summary>
    Public Function Add(Optional Before As Object = Nothing, Optional After As Object = Nothing, Optional Count As Object = Nothing, Optional Type As Object = Nothing) As Object
        ' Before, After, Count and Type are ignored, so exactly one sheet always goes before the
        ' active one; Excel places it by Before or After and adds Count sheets.
        Dim xlNew As New Worksheet(xlBook, Next_Name())
        Dim intPos As Integer = If(xlBook.ActiveSheet Is Nothing, 0, Math.Max(0, lstSheets.IndexOf(xlBook.ActiveSheet)))
        lstSheets.Insert(intPos, xlNew)
        xlBook.ActiveSheet = xlNew
        xlBook.Application.Show_Sheet()
        Return xlNew
    End Function

    Friend Function Get_Sheet(intIndex As Integer) As Worksheet
        Return lstSheets(intIndex - 1)
    End Function

    Friend Sub Add_Last(strName As String)
        lstSheets.Add(New Worksheet(xlBook, strName))
    End Sub

    Friend Sub Remove(xlSheet As Worksheet)
        Dim intPos As Integer = lstSheets.IndexOf(xlSheet)
        lstSheets.Remove(xlSheet)
        If xlBook.ActiveSheet Is xlSheet Then
            xlBook.ActiveSheet = If(lstSheets.Count = 0, Nothing, lstSheets(Math.Min(intPos, lstSheets.Count - 1)))
        End If
        xlBook.Application.Show_Sheet()
    End Sub

    Private Function Next_Name() As String
        Dim intNum As Integer = lstSheets.Count + 1
        Do While lstSheets.Any(Function(s) String.Equals(s.Name, "Sheet" & intNum.ToString, StringComparison.OrdinalIgnoreCase))
            intNum += 1
        Loop
        Return "Sheet" & intNum.ToString
    End Function
End Class

Public Class Worksheet
    Friend Const MaxRow As Integer = 1048576, MaxCol As Integer = 16384

    Private ReadOnly xlBook As Workbook
    Private strName As String
    Private ReadOnly dicCells As New Dictionary(Of Long, Object)
    Private ReadOnly dicComments As New Dictionary(Of Long, Comment)
    ''' <summary>Properties set on ranges, in the order they were set; the last one that covers a cell wins.</summary>
    Private ReadOnly lstFormats As New List(Of Tuple(Of Range, String, Object))

    Public ReadOnly Property PageSetup As New PageSetup
    Friend Property Selection As Range
    ''' <summary>Top-left cell of the scrolling area once FreezePanes is set: rows above and columns left of it stay.</summary>
    Friend Property FrozenAt As Range

    Friend Sub New(xlWorkbook As Workbook, strSheetName As String)
        xlBook = xlWorkbook
        strName = strSheetName
        Selection = New Range(Me, 1, 1, 1, 1)
    End Sub

    Friend ReadOnly Property Application As Application
        Get
            Return xlBook.Application
        End Get
    End Property

    Public Property Name As String
        Get
            Return strName
        End Get
        Set(value As String)
            ' Any text is taken, even a name another sheet already has; Excel rejects duplicates,
            ' names over 31 characters and characters such as : / ? * [ ].
            strName = value
            Application.Show_Sheet()
        End Set
    End Property

    Public ReadOnly Property Cells As Range
        Get
            Return New Range(Me, 1, 1, MaxRow, MaxCol)
        End Get
    End Property

    ''' <summary>
    ''' Columns and Rows both give the whole sheet as one block, so Columns(2) or Rows(2) goes
    ''' through Range.Item to the single cell B1, whereas Excel returns column B or row 2; an
    ''' address such as "A:A" or "1:2" behaves as in Excel.
    ''' </summary>
    Public ReadOnly Property Columns As Range
        Get
            Return Cells
        End Get
    End Property

    Public ReadOnly Property Rows As Range
        Get
            Return Cells
        End Get
    End Property

    ''' <summary>Cell1 is an address such as "A1", "$D$6", "B3:D3", "A:A" or "1:2", or a Range; Cell2 widens it to cover both.</summary>
    Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
        Get
            Dim xlRange As Range = To_Range(Cell1)
            If Cell2 IsNot Nothing Then
                Dim xlRange2 As Range = To_Range(Cell2)
                xlRange = New Range(Me, Math.Min(xlRange.Row, xlRange2.Row), Math.Min(xlRange.Column, xlRange2.Column),
                                    Math.Max(xlRange.LastRow, xlRange2.LastRow), Math.Max(xlRange.LastColumn, xlRange2.LastColumn))
            End If
            Return xlRange
        End Get
    End Property

    Public Sub [Select](Optional Replace As Object = Nothing)
        xlBook.ActiveSheet = Me
        Application.Show_Sheet()
    End Sub

    Public Sub Delete()
        ' Nothing keeps the last sheet and no prompt is shown; Excel refuses to delete the only
        ' visible sheet and asks for confirmation unless DisplayAlerts is False.
        xlBook.Worksheets.Remove(Me)
    End Sub

    Private Function To_Range(objCell As Object) As Range
        If TypeOf objCell Is Range Then Return CType(objCell, Range)
        Return Parse_Address(CStr(objCell))
    End Function

    Friend Function Parse_Address(strAddress As String) As Range
        Dim astrParts() As String = strAddress.Replace("$", "").Trim.ToUpperInvariant.Split(":"c)
        Dim aintFirst() As Integer = Parse_Cell(astrParts(0), True)
        Dim aintLast() As Integer = Parse_Cell(astrParts(astrParts.Length - 1), False)
        Return New Range(Me, aintFirst(0), aintFirst(1), aintLast(0), aintLast(1))
    End Function

    ''' <summary>Reads "B3" as row 3, column 2; a bare column ("A") or row ("2") stands for the whole column or row.</summary>
    Private Shared Function Parse_Cell(strCell As String, blnFirst As Boolean) As Integer()
        Dim intPos As Integer = 0, intCol As Integer = 0, intRow As Integer = 0
        Do While intPos < strCell.Length AndAlso Char.IsLetter(strCell(intPos))
            intCol = intCol * 26 + (AscW(strCell(intPos)) - 64)
            intPos += 1
        Loop
        If intPos < strCell.Length Then intRow = Integer.Parse(strCell.Substring(intPos))
        If intPos = 0 AndAlso intRow = 0 Then Throw New ArgumentException("Bad cell address: " & strCell)
        If intCol = 0 Then intCol = If(blnFirst, 1, MaxCol)
        If intRow = 0 Then intRow = If(blnFirst, 1, MaxRow)
        Return {intRow, intCol}
    End Function

    Private Shared Function Key(intRow As Integer, intCol As Integer) As Long
        Return CLng(intRow) * (MaxCol + 1) + intCol
    End Function

    Friend Function Get_Cell(intRow As Integer, intCol As Integer) As Object
        Dim objValue As Object = Nothing
        dicCells.TryGetValue(Key(intRow, intCol), objValue)
        Return objValue
    End Function

    Friend Sub Set_Cell(intRow As Integer, intCol As Integer, objValue As Object)
        If objValue Is Nothing Then
            dicCells.Remove(Key(intRow, intCol))
        Else
            dicCells(Key(intRow, intCol)) = objValue
        End If
        Application.Show_Cell(Me, intRow, intCol)
    End Sub

    ''' <summary>The cells that hold something, as (row, column, content).</summary>
    Friend Function Used_Cells() As IEnumerable(Of Tuple(Of Integer, Integer, Object))
        Return dicCells.Select(Function(kv) Tuple.Create(CInt(kv.Key \ (MaxCol + 1)), CInt(kv.Key Mod (MaxCol + 1)), kv.Value)).ToList
    End Function

    Friend Function Get_Comment(intRow As Integer, intCol As Integer, blnCreate As Boolean) As Comment
        Dim xlComment As Comment = Nothing
        If Not dicComments.TryGetValue(Key(intRow, intCol), xlComment) AndAlso blnCreate Then
            xlComment = New Comment
            dicComments(Key(intRow, intCol)) = xlComment
        End If
        Return xlComment
    End Function

    Friend Sub Set_Format(xlRange As Range, strProperty As String, objValue As Object)
        lstFormats.Add(Tuple.Create(xlRange, strProperty, objValue))
    End Sub

    Friend Function Get_Format(intRow As Integer, intCol As Integer, strProperty As String) As Object
        For intIdx As Integer = lstFormats.Count - 1 To 0 Step -1
            Dim tplFormat = lstFormats(intIdx)
            If tplFormat.Item2 = strProperty AndAlso tplFormat.Item1.Contains(intRow, intCol) Then Return tplFormat.Item3
        Next
        Return Nothing
    End Function
End Class

Public Class Range
    Friend ReadOnly Sheet As Worksheet
    Public ReadOnly Property Row As Integer
    Public ReadOnly Property Column As Integer
    Friend ReadOnly LastRow As Integer, LastColumn As Integer

    Friend Sub New(xlSheet As Worksheet, intRow1 As Integer, intCol1 As Integer, intRow2 As Integer, intCol2 As Integer)
        Sheet = xlSheet
        Row = intRow1 : Column = intCol1
        LastRow = intRow2 : LastColumn = intCol2
    End Sub

    Friend Function Contains(intRow As Integer, intCol As Integer) As Boolean
        Return intRow >= Row AndAlso intRow <= LastRow AndAlso intCol >= Column AndAlso intCol <= LastColumn
    End Function

    ''' <summary>(row, column) counts from the range's top-left cell; an address alone ("A:A") names cells of the sheet.</summary>
    Default Public ReadOnly Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
        Get
            If ColumnIndex Is Nothing Then
                If TypeOf RowIndex Is String Then Return Sheet.Parse_Address(CStr(RowIndex))
                Dim intWidth As Integer = LastColumn - Column + 1
                Dim intIdx As Integer = CInt(RowIndex) - 1
                Return New Range(Sheet, Row + intIdx \ intWidth, Column + intIdx Mod intWidth, Row + intIdx \ intWidth, Column + intIdx Mod intWidth)
            End If
            Dim intRow As Integer = Row + CInt(RowIndex) - 1, intCol As Integer = Column + CInt(ColumnIndex) - 1
            Return New Range(Sheet, intRow, intCol, intRow, intCol)
        End Get
    End Property

    ''' <summary>The top-left cell's content; setting it fills every cell of the range.</summary>
    Public Property Value As Object
        Get
            ' For a block of several cells Excel returns a two-dimensional array; here a single
            ' value comes back.
            Return Sheet.Get_Cell(Row, Column)
        End Get
        Set(value As Object)
            For intRow As Integer = Row To LastRow
                For intCol As Integer = Column To LastColumn
                    Sheet.Set_Cell(intRow, intCol, value)
                Next
            Next
        End Set
    End Property

    ''' <summary>A formula is kept as the text written ("=H7-K7"); a constant reads back as its text.</summary>
    Public Property Formula As Object
        Get
            Dim objValue As Object = Value
            Return If(objValue Is Nothing, "", Convert.ToString(objValue, Globalization.CultureInfo.InvariantCulture))
        End Get
        Set(value As Object)
            ' Value and Formula share one store, so Value of a formula cell reads the formula
            ' text, where Excel gives the computed result.
            Me.Value = value
        End Set
    End Property

    Public ReadOnly Property EntireRow As Range
        Get
            Return New Range(Sheet, Row, 1, LastRow, Worksheet.MaxCol)
        End Get
    End Property

    Public ReadOnly Property Font As Font
        Get
            Return New Font(Me)
        End Get
    End Property

    Public ReadOnly Property Interior As Interior
        Get
            Return New Interior(Me)
        End Get
    End Property

    Public ReadOnly Property Borders As Borders
        Get
            Return New Borders(Me)
        End Get
    End Property

    Public ReadOnly Property Comment As Comment
        Get
            Return Sheet.Get_Comment(Row, Column, False)
        End Get
    End Property

    Public Property NumberFormat As Object
        Get
            Return Get_Format("NumberFormat")
        End Get
        Set(value As Object)
            Set_Format("NumberFormat", value)
        End Set
    End Property

    Public Property HorizontalAlignment As Object
        Get
            Return Get_Format("HorizontalAlignment")
        End Get
        Set(value As Object)
            Set_Format("HorizontalAlignment", value)
        End Set
    End Property

    Public Property VerticalAlignment As Object
        Get
            Return Get_Format("VerticalAlignment")
        End Get
        Set(value As Object)
            Set_Format("VerticalAlignment", value)
        End Set
    End Property

    Public Property ColumnWidth As Object
        Get
            Return Get_Format("ColumnWidth")
        End Get
        Set(value As Object)
            Set_Format("ColumnWidth", value)
        End Set
    End Property

    Public Property RowHeight As Object
        Get
            Return Get_Format("RowHeight")
        End Get
        Set(value As Object)
            Set_Format("RowHeight", value)
        End Set
    End Property

    Public Property WrapText As Object
        Get
            Return Get_Format("WrapText")
        End Get
        Set(value As Object)
            Set_Format("WrapText", value)
        End Set
    End Property

    Public Function [Select]() As Object
        Sheet.Selection = Me
        Return True
    End Function

    ''' <summary>Row heights follow the text: the set height is dropped, so the window sizes the rows itself.</summary>
    Public Function AutoFit() As Object
        ' ColumnWidth is left as set, whereas Excel's AutoFit on whole columns sizes their widths
        ' to the content.
        Set_Format("RowHeight", Nothing)
        Return True
    End Function

    Public Function AddComment(Optional Text As Object = Nothing) As Comment
        ' An existing comment is reused and its text replaced; Excel raises an error when the cell
        ' already has a comment.
        Dim xlComment As Comment = Sheet.Get_Comment(Row, Column, True)
        If Text IsNot Nothing Then xlComment.Text(Text)
        Return xlComment
    End Function

    ''' <summary>
    ''' A property never set gives Nothing, and only the top-left cell is asked; Excel gives the
    ''' default (such as "General" or Bold False) when none was set and Null when the range's cells
    ''' differ.
    ''' </summary>
    Friend Function Get_Format(strProperty As String) As Object
        Return Sheet.Get_Format(Row, Column, strProperty)
    End Function

    Friend Sub Set_Format(strProperty As String, objValue As Object)
        Sheet.Set_Format(Me, strProperty, objValue)
    End Sub
End Class

Public Class Font
    Private ReadOnly xlRange As Range

    Friend Sub New(xlCells As Range)
        xlRange = xlCells
    End Sub

    Public Property Bold As Object
        Get
            Return xlRange.Get_Format("Font.Bold")
        End Get
        Set(value As Object)
            xlRange.Set_Format("Font.Bold", value)
        End Set
    End Property

    Public Property Size As Object
        Get
            Return xlRange.Get_Format("Font.Size")
        End Get
        Set(value As Object)
            xlRange.Set_Format("Font.Size", value)
        End Set
    End Property

    Public Property Name As Object
        Get
            Return xlRange.Get_Format("Font.Name")
        End Get
        Set(value As Object)
            xlRange.Set_Format("Font.Name", value)
        End Set
    End Property

    Public Property Color As Object
        Get
            Return xlRange.Get_Format("Font.Color")
        End Get
        Set(value As Object)
            xlRange.Set_Format("Font.Color", value)
        End Set
    End Property

    Public Property ColorIndex As Object
        Get
            Return xlRange.Get_Format("Font.ColorIndex")
        End Get
        Set(value As Object)
            xlRange.Set_Format("Font.ColorIndex", value)
        End Set
    End Property
End Class

Public Class Interior
    Private ReadOnly xlRange As Range

    Friend Sub New(xlCells As Range)
        xlRange = xlCells
    End Sub

    Public Property ColorIndex As Object
        Get
            Return xlRange.Get_Format("Interior.ColorIndex")
        End Get
        Set(value As Object)
            xlRange.Set_Format("Interior.ColorIndex", value)
        End Set
    End Property

    Public Property Pattern As Object
        Get
            Return xlRange.Get_Format("Interior.Pattern")
        End Get
        Set(value As Object)
            xlRange.Set_Format("Interior.Pattern", value)
        End Set
    End Property

    Public Property PatternColorIndex As Object
        Get
            Return xlRange.Get_Format("Interior.PatternColorIndex")
        End Get
        Set(value As Object)
            xlRange.Set_Format("Interior.PatternColorIndex", value)
        End Set
    End Property
End Class

Public Class Borders
    Private ReadOnly xlRange As Range

    Friend Sub New(xlCells As Range)
        xlRange = xlCells
    End Sub

    Default Public ReadOnly Property Item(Index As XlBordersIndex) As Border
        Get
            Return New Border(xlRange, "Borders(" & CInt(Index).ToString & ").")
        End Get
    End Property
End Class

Public Class Border
    Private ReadOnly xlRange As Range, strPrefix As String

    Friend Sub New(xlCells As Range, strBorder As String)
        xlRange = xlCells
        strPrefix = strBorder
    End Sub

    Public Property LineStyle As Object
        Get
            Return xlRange.Get_Format(strPrefix & "LineStyle")
        End Get
        Set(value As Object)
            xlRange.Set_Format(strPrefix & "LineStyle", value)
        End Set
    End Property

    Public Property Weight As Object
        Get
            Return xlRange.Get_Format(strPrefix & "Weight")
        End Get
        Set(value As Object)
            xlRange.Set_Format(strPrefix & "Weight", value)
        End Set
    End Property

    Public Property ColorIndex As Object
        Get
            Return xlRange.Get_Format(strPrefix & "ColorIndex")
        End Get
        Set(value As Object)
            xlRange.Set_Format(strPrefix & "ColorIndex", value)
        End Set
    End Property

    Public Property TintAndShade As Object
        Get
            Return xlRange.Get_Format(strPrefix & "TintAndShade")
        End Get
        Set(value As Object)
            xlRange.Set_Format(strPrefix & "TintAndShade", value)
        End Set
    End Property
End Class

Public Class Comment
    Private strText As String = ""

    Public Property Visible As Boolean

    ''' <summary>Sets the comment's text when NewText is given, and returns it.</summary>
    Public Function Text(Optional NewText As Object = Nothing, Optional Start As Object = Nothing, Optional Overwrite As Object = Nothing) As String
        ' Start and Overwrite are ignored, so NewText replaces the whole text; Excel inserts it at
        ' Start unless Overwrite is True.
        If NewText IsNot Nothing Then strText = CStr(NewText)
        Return strText
    End Function
End Class

Public Class PageSetup
    Public Property PrintTitleRows As Object
End Class

Public Class Window
    Private ReadOnly objApp As Application

    Friend Sub New(objApplication As Application)
        objApp = objApplication
    End Sub

    ''' <summary>Freezes the rows above and the columns left of the active sheet's selected cell.</summary>
    Public Property FreezePanes As Boolean
        Get
            Return objApp.ActiveWorkbook.ActiveSheet.FrozenAt IsNot Nothing
        End Get
        Set(value As Boolean)
            Dim xlSheet As Worksheet = objApp.ActiveWorkbook.ActiveSheet
            ' The sheet window never reads FrozenAt, so no rows or columns stay in place there as
            ' they do in Excel.
            xlSheet.FrozenAt = If(value, xlSheet.Selection, Nothing)
            objApp.Show_Sheet()
        End Set
    End Property
End Class
