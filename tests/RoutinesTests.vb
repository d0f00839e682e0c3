Imports Microsoft.Office.Interop

''' <summary>The shared routines of mdlGenerales that no form calls, and the Excel helpers on a stand-in sheet.</summary>
<Collection("Forms")>
Public Class RoutinesTests

    <Fact>
    Public Sub Num_To_Letra_Writes_Amounts_In_Words()
        ' The cents are cut, not rounded: 1234.567 gives 56/100. One is written as "UN PESO" in
        ' the singular. A negative amount loses its sign: -0.05 gives "CERO PESOS 05/100".
        Assert.Equal("UN PESO 00/100 M.N.", Num_To_Letra(1D))
        Assert.Equal("UN MIL DOSCIENTOS TREINTA Y CUATRO PESOS 56/100 M.N.", Num_To_Letra(1234.567D))
        Assert.Equal("CIEN PESOS 00/100 M.N.", Num_To_Letra(100D))
        Assert.Equal("DOS MILLONES QUINCE PESOS 00/100 M.N.", Num_To_Letra(2000015D))
        Assert.Equal("CERO PESOS 05/100 M.N.", Num_To_Letra(-0.05D))
    End Sub

    <Fact>
    Public Sub Numbers_And_Dates_Become_Text()
        ' With two decimals and both flags, the number gets a thousands separator and fixed
        ' decimals; with the defaults it stays plain, so 1234.5 gives "1234.5".
        Assert.Equal("1,234.50", Get_Number_To_String(1234.5D, 2, True, True))
        Assert.Equal("1234.5", Get_Number_To_String(1234.5D))
        ' The day is padded to two digits, and the month is a capitalised Spanish abbreviation.
        Assert.Equal("31 JUL 2006", Get_Fecha_String_From_Date(#7/31/2006#))
        Assert.Equal("05 ENE 2027", Get_Fecha_String_From_Date(#1/5/2027#))
    End Sub

    <Fact>
    Public Sub Is_File_In_Use_Sees_A_File_Held_Open()
        ' GetTempFileName creates an empty file that nothing holds until the FileShare.None stream
        ' opens it.
        Dim strFile As String = IO.Path.GetTempFileName()
        Assert.False(Is_File_In_Use(strFile))
        Using fsHeld As New IO.FileStream(strFile, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.None)
            Assert.True(Is_File_In_Use(strFile))
        End Using
    End Sub

    <Fact>
    Public Sub Excel_Helpers_Write_On_The_Sheet()
        ' The helpers work on the shared objExcel, xlBook and xlSheet, so all three are set before
        ' any helper is called.
        objExcel = New Excel.Application
        xlBook = objExcel.Workbooks.Add
        xlSheet = objExcel.Worksheets(1)

        xlSheet.Cells(3, 2).Value = "  Ventas  "
        ' After Set_Color_Celdas, B3 has no interior pattern. Get_Value_From_Cell returns its text
        ' trimmed, and an empty cell read with False gives "".
        Set_Color_Celdas(3, 2, 6)
        Assert.Equal("Ventas", Get_Value_From_Cell(3, 2))
        Assert.Equal(CInt(Excel.XlPattern.xlPatternNone), CInt(xlSheet.Range("B3").Interior.Pattern))
        Assert.Equal("", Get_Value_From_Cell(4, 2, False))

        ' Column 28 is AB. The comment is added hidden, and the cell gets colour index 45.
        Insertar_Comentario(5, 28, "Revisar")
        Assert.Equal("Revisar", xlSheet.Range("AB5").Comment.Text())
        Assert.False(xlSheet.Range("AB5").Comment.Visible)
        Assert.Equal(45, CInt(xlSheet.Range("AB5").Interior.ColorIndex))

        ' C2 takes colour 255, while D2 beside it reads Null.
        Set_Color_Font(2, 1, 255, 2, 3)
        Assert.Equal(255, CInt(xlSheet.Range("C2").Font.Color))
        Assert.Null(xlSheet.Range("D2").Font.Color)

        ' Over rows 7 to 9 and columns 1 to 3, B8 gets a thin continuous left edge and inside
        ' vertical lines, but no inside horizontal line with these two flags.
        Set_Grid_In_Cells(7, 1, 9, 3, False, True)
        Dim xlCell As Excel.Range = xlSheet.Range("B8")
        Assert.Equal(CInt(Excel.XlLineStyle.xlContinuous), CInt(xlCell.Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle))
        Assert.Equal(CInt(Excel.XlBorderWeight.xlThin), CInt(xlCell.Borders(Excel.XlBordersIndex.xlInsideVertical).Weight))
        Assert.Null(xlCell.Borders(Excel.XlBordersIndex.xlInsideHorizontal).LineStyle)

        ' The notice lands in B12 in red, font colour index 3. The gray pattern reaches as far as
        ' Z100, beyond the written cell.
        Dsply_Process_Aborted(12, 2)
        Assert.Equal("....Reporte ABORTADO....", xlSheet.Range("$B$12").Value)
        Assert.Equal(3, CInt(xlSheet.Range("B12").Font.ColorIndex))
        Assert.Equal(CInt(Excel.XlPattern.xlPatternGray16), CInt(xlSheet.Range("Z100").Interior.Pattern))
    End Sub

End Class
