''' <summary>
''' The report list and report 101 on the stand-in's sample company, begun behind the licence (the test
''' sets the licensed state and the report bits), with the sheet read from the Excel stand-in's window.
''' </summary>
<Collection("Forms")>
Public Class ReportTests

    ''' <summary>Starts the menu behind the licence and opens the sample company through Empresa.</summary>
    Private Shared Function Open_Sample_Company(strReportBits As String) As frmMenu
        ' The menu starts against the sample instance from InstanceTests.Pars(). Set_Licensed then
        ' sets the licensed state and report bits, where the first bit governs report 101: "1"
        ' enables it.
        Dim frmX As frmMenu = MenuTests.Start_Menu(InstanceTests.Pars())
        InstanceTests.Set_Licensed(frmX, strReportBits)
        ' Empresa opens frmChooseCia modally. Selecting the first entry and double-clicking it
        ' picks the sample company and lets the click below return.
        WhenShown(Of frmChooseCia)(
            Sub(f)
                f.lstEmpresas.SelectedIndex = 0
                Double_Click(f.lstEmpresas)
            End Sub)
        frmX.tsbEmpresa.PerformClick()
        Check()
        Return frmX
    End Function

    ''' <summary>Opens Reportes and report 101, runs act on it, then leaves both with Salir.</summary>
    Private Shared Sub With_Report_101(frmX As frmMenu, act As Action(Of frmRep101))
        ' The watchers nest because report 101 opens modally from inside Reportes: frmRep101's
        ' watcher is registered in frmReps' handler. act runs inside report 101's loop, then the
        ' two exit clicks unwind both dialogs, innermost first.
        WhenShown(Of frmReps)(
            Sub(r)
                WhenShown(Of frmRep101)(
                    Sub(f)
                        act(f)
                        f.btnExitRep101.PerformClick()
                    End Sub)
                r.btnRep101.PerformClick()
                r.btnExitReps.PerformClick()
            End Sub)
        frmX.tsbReportes.PerformClick()
        Check()
    End Sub

    ''' <summary>Chooses the whole sample period, the first model with all its concepts, and runs the report.</summary>
    Private Shared Sub Process(f As frmRep101, blnDetail As Boolean, Optional dtmFrom As Date = #1/1/2000#, Optional dtmTo As Date = #12/31/2099#)
        f.dtpFecFin.Value = dtmTo
        f.dtpFecIni.Value = dtmFrom
        ' chkDocs selects the document report. chkDetaMovs switches between one row per document
        ' and one row per movement.
        f.chkDocs.Checked = True
        f.chkDetaMovs.Checked = blnDetail
        f.btnDoProcess.PerformClick()
    End Sub

    ''' <summary>The cells as the Excel stand-in's last window shows them ("" for an empty cell).</summary>
    Private Shared Function Sheet_Shown() As Func(Of Integer, Integer, String)
        ' Every run opens a new sheet window and the last one is taken, so calling this right
        ' after each Process keeps the two runs' sheets apart.
        Dim frmSheet As Form = Application.OpenForms.Cast(Of Form)().Last(Function(f) f.GetType().Name = "SheetWindow")
        Dim grdCells As DataGridView = frmSheet.Controls.OfType(Of DataGridView)().Single()
        ' r and c are 1-based, as in Excel's Cells, and are shifted to the grid's 0-based indexes.
        ' A cell past the grid, or with no value, reads as "".
        Return Function(r, c) If(r <= grdCells.Rows.Count AndAlso c <= grdCells.Columns.Count, Convert.ToString(grdCells.Rows(r - 1).Cells(c - 1).Value), "")
    End Function

    ''' <summary>
    ''' The expected date is read from the sample database rather than fixed, then formatted
    ''' yyyy/MM/dd as the report's first column shows it.
    ''' </summary>
    Private Shared Function Fecha(intDoc As Integer) As String
        Return CDate(InstanceTests.Scalar(InstanceTests.SampleDb, "SELECT CFECHA FROM dbo.admDocumentos WHERE CIDDOCUMENTO = " & intDoc)).ToString("yyyy/MM/dd")
    End Function

    ''' <summary>
    ''' Disposing every sheet window keeps a later test's Sheet_Shown from finding an old one.
    ''' </summary>
    Private Shared Sub Close_Sheets()
        For Each frmSheet In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "SheetWindow").ToArray()
            frmSheet.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub Reportes_Shows_The_Company_And_Enables_101_By_Its_Bit()
        Dim strCompany As String = "", strWhere As String = "", blnEnabled As Boolean = False, blnOpened As Boolean = False
        Dim frmX As frmMenu = Open_Sample_Company("1")
        With_Report_101(frmX,
            Sub(f)
                blnOpened = True
                strCompany = f.lblEmpresa.Text
            End Sub)
        Assert.True(blnOpened)
        Assert.Equal(InstanceTests.SampleName, strCompany)
        ' The global bit string is set directly while the menu stays open: "0" in the first of 80
        ' places, then 79 ones. This disables only report 101's button.
        strGlobalCadeRepsBin = "0".PadRight(80, "1"c)
        WhenShown(Of frmReps)(
            Sub(r)
                blnEnabled = r.btnRep101.Enabled
                strWhere = r.lblEmpresa2.Text
                r.btnExitReps.PerformClick()
            End Sub)
        frmX.tsbReportes.PerformClick()
        Check()
        Assert.False(blnEnabled)
        ' Reportes shows the location as LOCALHOST\ followed by the upper-cased sample database
        ' name.
        Assert.Equal("LOCALHOST\" & InstanceTests.SampleDb.ToUpper, strWhere)
        MenuTests.Salir(frmX)
    End Sub

    <Fact>
    Public Sub Report_101_Writes_One_Row_Per_Document_Or_Movement_With_Totals()
        Dim cell As Func(Of Integer, Integer, String) = Nothing, cellDetail As Func(Of Integer, Integer, String) = Nothing
        Dim astrModels() As String = Nothing, astrConcepts() As String = Nothing, dtmFrom As Date
        Dim frmX As frmMenu = Open_Sample_Company("1")
        With_Report_101(frmX,
            Sub(f)
                dtmFrom = f.dtpFecIni.Value
                ' Each item is padded text whose first 60 characters hold the name; trimming them
                ' gives the names compared below.
                astrModels = f.cboDocModelo.Items.Cast(Of String)().Select(Function(s) s.Substring(0, 60).Trim).ToArray()
                astrConcepts = f.chklstDocumentos.Items.Cast(Of String)().Select(Function(s) s.Substring(0, 60).Trim).ToArray()
                Process(f, False)
                cell = Sheet_Shown()
                Process(f, True)
                cellDetail = Sheet_Shown()
            End Sub)
        Dim dtmPrevious As Date = Date.Today.AddMonths(-1)
        Assert.Equal(New Date(dtmPrevious.Year, dtmPrevious.Month, 1), dtmFrom)
        Assert.Equal({"Factura", "Pedido"}, astrModels)
        Assert.Equal({"Factura Contado", "Factura Credito"}, astrConcepts)

        ' Without detail: header, titles, one row per document, a total per concept and the company total.
        Assert.Equal(InstanceTests.SampleName, cell(1, 1))
        ' The period uses a two-digit day, a capitalised three-letter Spanish month and the year,
        ' the same form Get_Fecha_String_From_Date gives.
        Assert.Equal("Documentos_(01 ENE 2000 al 31 DIC 2099)", cell(2, 1))
        Assert.Equal("Factura_(Factura Contado / Factura Credito)", cell(3, 1))
        Assert.Equal({"Fecha", "Folio", "SubTotal", "Utilidad", "Tipo Cambio", "Doc Origen", "Agente", "ObsDoc"},
                     {cell(4, 1), cell(4, 2), cell(4, 6), cell(4, 12), cell(4, 14), cell(4, 15), cell(4, 16), cell(4, 22)})
        ' Without detail, row 6 heads the first concept, and rows 7 and 8 hold its documents: 101,
        ' and 102, which is cancelled with zero amounts. Row 9 is its total. The second concept
        ' has its head at 11, its document at 12 and its total at 13. The company total is on row
        ' 15.
        Assert.Equal("  FAC_Factura Contado", cell(6, 2))
        ' Worked row 101: 1000 minus 50 gives 950, and 950 plus 152 gives 1102. The profit in L7
        ' is the formula H7-K7, which is 950 minus the 600 in K7, or 350.
        Assert.Equal({Fecha(1), "101", "A", "C001", "Cliente Uno SA", "1000", "-50", "950", "152", "1102", "600", "=H7-K7", "Pesos", "1", "", " AG01_Agente Uno", "", " Mostrador", " REF101", " Entrega inmediata"},
                     {cell(7, 1), cell(7, 2), cell(7, 3), cell(7, 4), cell(7, 5), cell(7, 6), cell(7, 7), cell(7, 8), cell(7, 9), cell(7, 10), cell(7, 11), cell(7, 12), cell(7, 13), cell(7, 14), cell(7, 15), cell(7, 16), cell(7, 17), cell(7, 18), cell(7, 21), cell(7, 22)})
        Assert.Equal({"102", "0", "0", "*CANCELADO*"}, {cell(8, 2), cell(8, 6), cell(8, 10), cell(8, 20)})
        ' Concept totals are SUM formulas over the concept's rows. The company total adds the
        ' concept total rows, =+F9+F13, instead of fixed numbers.
        Assert.Equal({"  Total FAC_Factura Contado", "=SUM(F7:F8)", "=SUM(L7:L8)"}, {cell(9, 2), cell(9, 6), cell(9, 12)})
        Assert.Equal("  FCR_Factura Credito", cell(11, 2))
        ' Its movement was copied from the order's movement, so its origin is the order P:55.
        Assert.Equal({"7", "2000", "-100", "1900", "1500", "=H12-K12", "P:55", " PRY1_Proyecto Uno"},
                     {cell(12, 2), cell(12, 6), cell(12, 7), cell(12, 8), cell(12, 11), cell(12, 12), cell(12, 15), cell(12, 17)})
        Assert.Equal({"  Total FCR_Factura Credito", "=SUM(J12:J12)"}, {cell(13, 2), cell(13, 10)})
        Assert.Equal({"  Total EMPRESA", "=+F9+F13", "=+L9+L13"}, {cell(15, 2), cell(15, 6), cell(15, 12)})
        ' Nothing is written below the company total.
        Assert.Equal("", cell(16, 2))

        ' With detail: one row per movement, the document's fields repeated, serial numbers and origins.
        Assert.Equal("Documentos_(01 ENE 2000 al 31 DIC 2099)  Con Detalle Movs", cellDetail(2, 1))
        ' With detail, document 101's two movements fill rows 7 and 8 with 600 and 400, together
        ' the 1000 shown without detail. Each row repeats document fields such as client and
        ' agent. Every row from the cancelled 102 on moves down by one, so the totals land at 10,
        ' 14 and 16.
        Assert.Equal({"101", "600", "-50", "=H7-K7", "M1", " 1_Almacen General", "P001", "2", "300", " Linea A", " AG01_Agente Uno"},
                     {cellDetail(7, 2), cellDetail(7, 6), cellDetail(7, 7), cellDetail(7, 12), cellDetail(7, 15), cellDetail(7, 16), cellDetail(7, 17), cellDetail(7, 19), cellDetail(7, 20), cellDetail(7, 29), cellDetail(7, 27)})
        Assert.Equal({"101", "Cliente Uno SA", "400", "P002", " AG01_Agente Uno", " Entrega inmediata"},
                     {cellDetail(8, 2), cellDetail(8, 5), cellDetail(8, 6), cellDetail(8, 17), cellDetail(8, 27), cellDetail(8, 39)})
        Assert.Equal({"102", "*CANCELADO*"}, {cellDetail(9, 2), cellDetail(9, 32)})
        Assert.Equal({"  Total FAC_Factura Contado", "=SUM(F7:F9)"}, {cellDetail(10, 2), cellDetail(10, 6)})
        ' The movement row of document 7 also shows its origin P:55 and its serial numbers joined
        ' with "/".
        Assert.Equal({"7", "2000", " P:55", " SN-001/SN-002"}, {cellDetail(13, 2), cellDetail(13, 6), cellDetail(13, 22), cellDetail(13, 26)})
        Assert.Equal({"  Total EMPRESA", "=+F10+F14"}, {cellDetail(16, 2), cellDetail(16, 6)})

        ' The global temp table of the serial numbers is gone after each run.
        Assert.Equal(0, InstanceTests.Scalar(InstanceTests.SampleDb, "SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE LEFT(TABLE_NAME, 2) = '##'"))
        Close_Sheets()
        MenuTests.Salir(frmX)
    End Sub

    <Fact>
    Public Sub Report_101_Without_Documents_Says_Not_Generated_And_Abortar_Stops_It()
        Dim strTitle As String = "", strText As String = "", cell As Func(Of Integer, Integer, String) = Nothing
        Dim frmX As frmMenu = Open_Sample_Company("1")
        With_Report_101(frmX,
            Sub(f)
                WhenBitaco(
                    Sub(t, m)
                        strTitle = t
                        strText = m
                    End Sub)
                ' A 1990 range with no documents makes the report refuse with a Bitaco titled
                ' "Reporte NO Generado", answered by the handler above.
                Process(f, False, #1/1/1990#, #12/31/1990#)
                ' The user answers Abortar with yes while the first document is being written.
                AddHandler f.lblProgress.TextChanged,
                    Sub()
                        ' The label also changes when it is cleared, so the handler acts only
                        ' while progress text is shown and Abortar is visible. The message box
                        ' watcher is registered before the click so that the confirmation is
                        ' answered.
                        If f.lblProgress.Text.Length = 0 OrElse Not f.btnAbortar.Visible Then Exit Sub
                        WhenMessageBox("Yes")
                        f.btnAbortar.PerformClick()
                    End Sub
                Process(f, False)
                cell = Sheet_Shown()
            End Sub)
        Assert.Equal("Reporte NO Generado", strTitle)
        Assert.Contains("NO Hay Movimientos", strText)
        ' What was written before the abort stays: document 101 on row 7, an empty row 8, and the
        ' abort notice on row 9, with the same text Dsply_Process_Aborted writes.
        Assert.Equal("101", cell(7, 2))
        Assert.Equal("", cell(8, 2))
        Assert.Equal("....Reporte ABORTADO....", cell(9, 2))
        Close_Sheets()
        MenuTests.Salir(frmX)
    End Sub

    <Fact>
    Public Sub Report_101_Choices_Are_Saved_Per_Company_And_Restored()
        ' A line for another company is written encoded before the start; the save for the sample
        ' company must leave it intact.
        Dim strOther As String = "//OTRA//|1|2/|1||2|1,/|2|"
        Dim strModel As String = "", astrChecked() As String = Nothing
        IO.File.WriteAllLines(Program_File("_Defs01.Key"), {De_Codifi(strOther, False)})
        Dim frmX As frmMenu = Open_Sample_Company("1")
        With_Report_101(frmX, Sub(f) f.chkDocs.Checked = True)
        ' After report 101 is left, the file holds the sample company's line first, with its
        ' database name upper-cased between the slashes, and the other company's line unchanged
        ' after it.
        Dim astrLines() As String = IO.File.ReadAllLines(Program_File("_Defs01.Key")).Select(Function(l) De_Codifi(l, True)).ToArray()
        Assert.Equal({"//" & InstanceTests.SampleDb.ToUpper & "//|1|4/|1||2|3,4,/|2|", strOther}, astrLines)
        ' Opening report 101 again restores the saved choices: the Factura model and both of its
        ' concepts checked.
        With_Report_101(frmX,
            Sub(f)
                strModel = f.cboDocModelo.SelectedItem.ToString.Substring(0, 60).Trim
                astrChecked = f.chklstDocumentos.CheckedItems.Cast(Of String)().Select(Function(s) s.Substring(0, 60).Trim).ToArray()
            End Sub)
        Assert.Equal("Factura", strModel)
        Assert.Equal({"Factura Contado", "Factura Credito"}, astrChecked)
        MenuTests.Salir(frmX)
    End Sub

End Class
