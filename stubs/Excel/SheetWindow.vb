' Stand-in for Excel: the plain window in which the stand-in shows the active sheet to the user, a grid of
' the cells as written (formulas as text) that follows the writes.

Friend Class SheetWindow
    Inherits Form

    Private ReadOnly grdCells As New DataGridView With {
        .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
        .AllowUserToDeleteRows = False, .RowHeadersWidth = 60}
    Private xlShown As Worksheet

    Public Sub New()
        Text = "Excel"
        Width = 900 : Height = 500
        Controls.Add(grdCells)
    End Sub

    Friend Sub Show_Sheet(xlSheet As Worksheet)
        xlShown = xlSheet
        grdCells.Rows.Clear()
        grdCells.Columns.Clear()
        If xlSheet Is Nothing Then Exit Sub
        Text = "Excel - " & xlSheet.Name
        For Each tplCell In xlSheet.Used_Cells()
            Show_Cell(xlSheet, tplCell.Item1, tplCell.Item2)
        Next
    End Sub

    Friend Sub Show_Cell(xlSheet As Worksheet, intRow As Integer, intCol As Integer)
        If xlSheet IsNot xlShown Then Exit Sub
        Do While grdCells.Columns.Count < intCol
            grdCells.Columns.Add("C" & (grdCells.Columns.Count + 1).ToString, Column_Letters(grdCells.Columns.Count + 1))
        Loop
        Do While grdCells.Rows.Count < intRow
            Dim intNew As Integer = grdCells.Rows.Add()
            grdCells.Rows(intNew).HeaderCell.Value = (intNew + 1).ToString
        Loop
        Dim objValue As Object = xlSheet.Get_Cell(intRow, intCol)
        ' Number formats, fonts, colours and borders are not applied, and a Date always shows as
        ' year/month/day, whereas Excel displays each cell by its NumberFormat.
        grdCells.Rows(intRow - 1).Cells(intCol - 1).Value = If(TypeOf objValue Is Date, CDate(objValue).ToString("yyyy/MM/dd"),
                                                              Convert.ToString(objValue, Globalization.CultureInfo.InvariantCulture))
    End Sub

    Private Shared Function Column_Letters(intCol As Integer) As String
        Dim strLetters As String = ""
        Do While intCol > 0
            strLetters = ChrW(65 + (intCol - 1) Mod 26) & strLetters
            intCol = (intCol - 1) \ 26
        Loop
        Return strLetters
    End Function
End Class
