' Builds an Excel report of the documents whose concepts the user ticks, restricted to a date
' range, grouped by concept, with either one row per document or one row per movement line.
' Cga_DocsModelo loads the concept catalogue into astrDoctos, and picking a document model in the
' combo fills the checklist from it. Ticks are written back into astrDoctos, so they survive model
' changes and Save_Defaults can persist them. The process button first has
' Create_Update_TempTables build a chain of SQL temp tables. The main loop then walks one sorted
' reader shared with Detalles_Doc, writing rows, per-concept subtotals and a grand total through
' Set_Tots. blnAbortar, set from the abort button and polled between rows, can stop the run at any
' point.
Imports Microsoft.Office.Interop

Public Class frmRep101

    ''' <summary>
    ''' Form-wide flags: blnExitButton lets FormClosing allow the close, blnFirstTime makes the
    ''' Activated setup run once, blnAbortar is polled by both report loops, blnItemChanged decides
    ''' whether defaults are saved on exit, and blnDetaMovs fixes the column layout for one run.
    ''' </summary>
    Private blnExitButton As Boolean,
            blnFirstTime As Boolean,
            blnAbortar As Boolean,
            blnItemChanged As Boolean,
            blnDetaMovs As Boolean

    ''' <summary>
    ''' intIdDocModDef and strCadeIdsDocConcepDef hold the saved defaults (model id, and ",id,id,"
    ''' list of ticked concepts). astrDoctos(0) is the model index string and astrDoctos(1..n) are
    ''' concept entries. strGUID_Series suffixes the global series table name for this run.
    ''' </summary>
    Private intIdDocModDef As Integer,
            strCadeIdsDocConcepDef As String,
            astrDoctos() As String,
            strGUID_Series As String

    ''' <summary>
    ''' Only resets flags here; the visible setup is deferred to the first Activated event.
    ''' </summary>
    Private Sub frmRep101_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        blnExitButton = False

        blnFirstTime = True

    End Sub

    ''' <summary>
    ''' Activated fires every time the form regains focus, so the blnFirstTime guard keeps the setup
    ''' below from running again.
    ''' </summary>
    Private Sub frmRep101_Activated(sender As Object, e As EventArgs) Handles Me.Activated

        Dim dtmWrk As System.DateTime

        If blnFirstTime Then : blnFirstTime = False

            Set_Pos_Form(aintReps_LTHW, Me, True, False)

            pbxOKDateFromInternet.Visible = blnDateFromInternet

            Load_Show_Logo(pbxLogo, "", Nothing)

            Show_Empresa()

            ' Must run before Cga_DocsModelo, because that method reads intIdDocModDef and
            ' strCadeIdsDocConcepDef to pick the default model and the default ticks.
            Fix_Some_Defaults()

            ' The default range is the whole previous calendar month: go back one month from
            ' today, take day 1, then add a month and subtract a day to get that month's last day.
            dtmWrk = DateTime.Today.AddMonths(-1)

            dtpFecIni.Value = DateSerial(dtmWrk.Year, dtmWrk.Month, 1)

            dtpFecFin.Value = dtpFecIni.Value.AddMonths(1).AddDays(-1)

            chkDetaMovs.CheckState = CheckState.Checked

            ' Selecting the default model inside Cga_DocsModelo raises SelectedIndexChanged, which
            ' sets blnItemChanged; it is cleared on the next line so loading alone does not count
            ' as a user change.
            Cga_DocsModelo()

            blnItemChanged = False

            Enable_Disable_DoProcess()

        End If

    End Sub

    ''' <summary>
    ''' Closing with the window's close box is refused; the form only closes through btnExitRep101,
    ''' which sets blnExitButton first.
    ''' </summary>
    Private Sub frmRep101_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If e.CloseReason = CloseReason.UserClosing AndAlso Not blnExitButton Then
            e.Cancel = True
        End If
    End Sub

    Private Sub btnExitRep101_Click(sender As Object, e As EventArgs) Handles btnExitRep101.Click

        ' Defaults are written to the key file only when the model or a concept tick changed
        ' during this session.
        If blnItemChanged Then
            Save_Defaults()
        End If

        ' Keeps the form position in the shared array so the next opening of this report can reuse
        ' it.
        aintReps_LTHW(1) = Me.Left
        aintReps_LTHW(2) = Me.Top
        blnExitButton = True
        Me.Close()

    End Sub

    ''' <summary>
    ''' Only sets blnAbortar; the running loops see it because Detalles_Doc calls DoEvents after
    ''' each row, which lets this click be handled mid-report.
    ''' </summary>
    Private Sub btnAbortar_Click(sender As Object, e As EventArgs) Handles btnAbortar.Click

        Dim strMsg As String, intResAbort As Integer

        strMsg = "¿ Desea Abortar el Proceso ?"

        intResAbort = MsgBox(strMsg, MsgBoxStyle.Question + MsgBoxStyle.YesNo, gbxRep101.Text)

        blnAbortar = (intResAbort = MsgBoxResult.Yes)

    End Sub

    ''' <summary>
    ''' Drives one report run: builds temp tables, opens Excel, and streams #Temp_Docs rows into the
    ''' sheet. Concept headers, document rows and subtotals are all positioned by the shared running
    ''' counter i32Row. Cleanup at FinReporte runs on every exit path.
    ''' </summary>
    Private Sub btnDoProcess_Click(sender As Object, e As EventArgs) Handles btnDoProcess.Click

        Dim strSQLQuery As String, strSQLQueryBit As String,
            intRecsAffected As Integer, blnHayRegs As Boolean,
            i32IdDocConc As Integer, i32CurDoc As Integer,
            strCodDocConc As String, strDscDocConc As String,
            strCodDocCur As String, strDscDocCur As String,
            strCadTempDocs As String, strCadTempDocs2 As String,
            i32IdDoc As Integer, lngFolio As Long,
            strSerie As String, strCodCliPrv As String, strRazSoc As String,
            strCadTit As String, strCadeDocOri As String,
            i32ColDoc As Integer, i32RIn As Integer, i32RFi As Integer,
            strRef As String, strObs As String, strDscMone As String, dcmTipCam As Decimal,
            blnMainLoop As Boolean, blnToggle As Boolean, i32CntRecs As Integer,
            i32Row As Integer, strCadCol1 As String, strCadCol2 As String,
            blnDocCancel As Boolean, dtmFecDoc As Date,
            i32IdAge As Integer, strCodAge As String, strNomAge As String,
            i32IdProj As Integer, strCodProj As String, strNomProj As String,
            strCadCodNomAge As String, strCadCodNomProj As String,
            dcmDocDct As Decimal, dcmDocNet As Decimal, dcmDocImpto1 As Decimal,
            dcmDocTot As Decimal, dcmDocCosto As Decimal, strCadSeries As String,
            astrTxExDoc(3) As String

        ' Captured once so the column layout chosen in Set_Configure_Sheet and the positions
        ' written below agree for the whole run.
        blnDetaMovs = chkDetaMovs.Checked

        strCadTempDocs = ""
        strCadTempDocs2 = ""

        blnAbortar = False

        ' Returns the row count of #Temp_Docs in intRecsAffected and the backslash-separated names
        ' of the temp tables it created, which FinReporte later drops.
        Create_Update_TempTables(intRecsAffected, strCadTempDocs, strCadTempDocs2)

        blnHayRegs = (intRecsAffected > 0)

        ' With no rows, Excel is never started and control goes straight to cleanup and the "no
        ' movements" message.
        If Not blnHayRegs Then : GoTo FinReporte
        End If

        Show_In_Process_Documentos(True, "Preparando Excel")

        ' Start Excel and get Application object.
        objExcel = New Excel.Application With {.Visible = True}

        ' Get a new workbook.
        xlBook = objExcel.Workbooks.Add

        xlSheet = objExcel.Worksheets(1)

        Set_Configure_Sheet()

        Show_In_Process_Documentos(False)

        ' Switches the status area to progress mode: progress bar, label and abort button.
        Show_In_Process_Documentos(True, , True)
        Me.Activate()

        i32CurDoc = -1
        strCodDocCur = ""
        strDscDocCur = ""

        blnToggle = True

        ' Data starts below the header area; each concept group then skips two rows before its
        ' heading, so the first heading lands on row 6.
        i32Row = 4

        ' The progress maximum equals the temp-table row count because Detalles_Doc advances the
        ' bar once per reader row.
        prgProgress.Maximum = intRecsAffected
        i32CntRecs = 0

        ' Collects the row numbers of each concept subtotal as "r1/r2/..." so the final EMPRESA
        ' total can add those rows.
        strCadeDocOri = ""

        '             0             1             2             3             4             5             6              7        8             9        10       11      12            13        14       15         16         17          18         19         20         21          22          23           24         25         26            27            28        29        30        31        32        33        34               35              36            37            38       39       40      41          42            43           44            45            46             47            48            49            50             51
        strSQLQuery = "SELECT IdDocConcep,CodDocConcep,DscDocConcep,IdDoc,FecDoc,Folio,Serie,CodCliPrv,RazSoc,NetMov,Impto1Mov,TotMov,Costo,RefMov,CodAlm,NomAlm,CodProd,NomProd,Unids,Precio,SegCon,SerieOri,FolioOri,TxEx1Mov,TxEx2Mov,TxEx3Mov,CodAge,NomAge,DscClas1,TxEx1Doc,TxEx2Doc,TxEx3Doc,RefDoc,ObsDoc,DscMone,TipCam,IdMovConSerie,Cancelado,Dct1Mov,Dct2Mov,Dct3Mov,Dct4Mov,Dct5Mov,CodProj,NomProj,DscClas2,DscClas3,DscClas4,DscClas5,DscClas6,IdAge,IdProj" & " FROM #Temp_Docs"
        ' This order is required: all rows of one concept are contiguous for the group break, and
        ' all movement rows of one document (IdDoc) are contiguous for Detalles_Doc, which reads
        ' until IdDoc changes.
        strSQLQueryBit = " ORDER BY IdDocConcep,FecDoc,Folio,Serie,IdDoc,NumMov"
        strSQLQuery = strSQLQuery & strSQLQueryBit

        drSQLDataReader1 = Do_Execute_Reader_ConnX(strSQLQuery, Nothing)

        ' Only this first Read happens here; after that Detalles_Doc advances the reader and hands
        ' back blnMainLoop and the next row's IdDoc.
        blnMainLoop = drSQLDataReader1.Read

        Do While (blnMainLoop AndAlso Not blnAbortar)

            With drSQLDataReader1

                ' Document-level fields are taken from the current row, which is the first
                ' movement row of the document because Detalles_Doc has stopped on it.
                i32IdDocConc = .GetInt32(0) : strCodDocConc = .GetString(1)
                strDscDocConc = .GetString(2) : i32IdDoc = .GetInt32(3)
                ' Folio and exchange rate are read as doubles and converted on assignment to Long
                ' and Decimal.
                dtmFecDoc = .GetDateTime(4) : lngFolio = .GetDouble(5)
                strSerie = .GetString(6) : strCodCliPrv = .GetString(7)
                strRazSoc = .GetString(8) : i32IdAge = .GetInt32(50)
                strCodAge = .GetString(26).Trim() : strNomAge = .GetString(27)
                i32IdProj = .GetInt32(51) : strCodProj = .GetString(43)
                strNomProj = .GetString(44) : astrTxExDoc(1) = .GetString(29)
                astrTxExDoc(2) = .GetString(30) : astrTxExDoc(3) = .GetString(31)
                strRef = .GetString(32) : strObs = .GetString(33)
                strDscMone = .GetString(34) : dcmTipCam = .GetDouble(35)

                ' Cancelado is 1 for cancelled documents; Create_Update_TempTables has already
                ' zeroed their document totals and negated their IdDoc.
                blnDocCancel = (.GetInt32(37) = 1)

            End With

            ' A change of concept closes the previous group (if any) with a subtotal and opens a
            ' new heading.
            If i32IdDocConc <> i32CurDoc Then

                ' i32CurDoc = -1 means no group has been opened yet, so there is nothing to
                ' subtotal.
                If i32CurDoc <> -1 Then

                    ' Example: heading on row 6, documents on rows 7 to 9, so i32RIn = 7 and
                    ' i32RFi = 9; Set_Tots moves to row 10 and writes =SUM(F7:F9) and so on across
                    ' columns 6 to 12.
                    i32RFi = i32Row
                    strCadTit = strCodDocCur & "_" & strDscDocCur

                    Call Set_Tots(i32Row, strCadTit, i32RIn, i32RFi, "", True, 0, True, True)

                    ' i32Row now points at the subtotal row just written by Set_Tots.
                    strCadeDocOri = strCadeDocOri & i32Row.ToString & "/"

                End If

                ' i32RFi is cleared so a later subtotal cannot reuse the previous group's end row.
                i32Row = i32Row + 2 : i32RIn = i32Row + 1 : i32RFi = 0

                strCodDocCur = strCodDocConc : strDscDocCur = strDscDocConc
                i32CurDoc = i32IdDocConc

                xlSheet.Cells(i32Row, 2).Value = "  " & strCodDocCur & "_" & strDscDocCur

                Call Set_FontBold(i32Row, 2, 0, 0)
                Call Set_FontSize(i32Row, 2, 10, 0, 0)
                ' Shades the heading row from column 2 to 5 with color index 34.
                Call Set_Color_Celdas(i32Row, 2, 34, i32Row, 5, 0)

            End If

            ' The label shows date as yyyyMMdd, folio, series and customer code and name for the
            ' document being written.
            lblProgress.Text = Format(dtmFecDoc, "yyyyMMdd") & ", " & lngFolio.ToString & " " & strSerie & ", " & strCodCliPrv & "_" & strRazSoc

            ' Each document starts on a new row; in detail mode Detalles_Doc steps back one row so
            ' its first movement reuses this row.
            i32Row = i32Row + 1

            Just_Select_Celda(i32Row, 1, 0, 0)

            xlSheet.Cells(i32Row, 1).Value = dtmFecDoc
            xlSheet.Cells(i32Row, 2).Value = lngFolio
            xlSheet.Cells(i32Row, 3).Value = strSerie
            xlSheet.Cells(i32Row, 4).Value = strCodCliPrv
            xlSheet.Cells(i32Row, 5).Value = strRazSoc

            ' Document-level columns begin after the fixed block: 15 columns in summary mode, 26
            ' in detail mode, plus one, giving agent at 16 or 27 and project at 17 or 28, matching
            ' the layout from Set_Configure_Sheet.
            i32ColDoc = 15 + If(blnDetaMovs, 11, 0)
            i32ColDoc = i32ColDoc + 1

            ' An agent or project id of 0 or less leaves the cell empty instead of writing a bare
            ' "_".
            strCadCodNomAge = If(i32IdAge > 0, strCodAge & "_" & strNomAge, "")
            xlSheet.Cells(i32Row, i32ColDoc).Value = If(strCadCodNomAge.Length > 0, " ", "") & strCadCodNomAge

            i32ColDoc = i32ColDoc + 1

            strCadCodNomProj = If(i32IdProj > 0, strCodProj & "_" & strNomProj, "")
            xlSheet.Cells(i32Row, i32ColDoc).Value = If(strCadCodNomProj.Length > 0, " ", "") & strCadCodNomProj

            ' Detail mode skips the six product classification columns (29 to 34), so the extra
            ' texts go to 35 to 37 and reference and notes to 38 and 39; summary mode uses 18 to
            ' 22.
            i32ColDoc = i32ColDoc + If(blnDetaMovs, 6, 0)

            For i As Integer = 1 To 3
                i32ColDoc = i32ColDoc + 1
                xlSheet.Cells(i32Row, i32ColDoc).Value = " " & astrTxExDoc(i)
            Next

            i32ColDoc = i32ColDoc + 1 : xlSheet.Cells(i32Row, i32ColDoc).Value = " " & strRef
            i32ColDoc = i32ColDoc + 1 : xlSheet.Cells(i32Row, i32ColDoc).Value = " " & strObs

            ' Per-document accumulators filled by Detalles_Doc in summary mode; in detail mode
            ' they stay zero and are not written.
            dcmDocDct = 0
            dcmDocNet = 0
            dcmDocImpto1 = 0
            dcmDocTot = 0
            dcmDocCosto = 0

            strCadSeries = ""

            ' Consumes every reader row of this document, writing movement rows or summing totals.
            ' It returns with the reader on the next document's first row, or with blnMainLoop
            ' False at the end. strCadSeries receives the origin-document list.
            Detalles_Doc(blnToggle, i32Row, i32CntRecs, blnMainLoop, _
                         i32IdDoc, dcmDocDct, dcmDocNet, dcmDocImpto1, _
                         dcmDocTot, dcmDocCosto, strCadSeries, dtmFecDoc, _
                         lngFolio, strSerie, strCodCliPrv, strRazSoc, strCadCodNomAge, strCadCodNomProj, astrTxExDoc, strRef, strObs, blnDocCancel)

            ' Summary mode writes the summed movement amounts on the document row, using the same
            ' column order as a detail row: net, negated discount, net after discount, tax, total,
            ' cost.
            If Not blnDetaMovs Then
                xlSheet.Cells(i32Row, 6).Value = dcmDocNet
                xlSheet.Cells(i32Row, 7).Value = -dcmDocDct
                xlSheet.Cells(i32Row, 8).Value = (dcmDocNet - dcmDocDct)
                xlSheet.Cells(i32Row, 9).Value = dcmDocImpto1
                xlSheet.Cells(i32Row, 10).Value = dcmDocTot
                xlSheet.Cells(i32Row, 11).Value = dcmDocCosto

                strCadCol1 = Get_Celda(i32Row, 8, False, False)
                strCadCol2 = Get_Celda(i32Row, 11, False, False)

                ' Utilidad is a live formula, net after discount minus cost, so later edits in the
                ' sheet recalculate it.
                xlSheet.Cells(i32Row, 12).Formula = "=" & strCadCol1 & "-" & strCadCol2

                xlSheet.Cells(i32Row, 13).Value = strDscMone
                xlSheet.Cells(i32Row, 14).Value = dcmTipCam

                ' strCadSeries comes back as "/A:12/B:7/"; stripping the first and last slash
                ' gives "A:12/B:7". A length of 2 or less, such as "/", means no origin documents.
                If strCadSeries.Length > 2 Then : strCadSeries = strCadSeries.Substring(1, strCadSeries.Length - 2)
                    xlSheet.Cells(i32Row, 15).Value = strCadSeries
                End If

            End If

            ' Cancelled documents get columns 2 to 3 shaded with color index 45 and a
            ' "*CANCELADO*" mark in column 32 (detail) or 20 (summary).
            If blnDocCancel Then

                Call Set_Color_Celdas(i32Row, 2, 45, i32Row, 3, 0)

                i32ColDoc = If(blnDetaMovs, 32, 20)

                xlSheet.Cells(i32Row, i32ColDoc).Value = "*CANCELADO*"

                Call Set_Color_Celdas(i32Row, i32ColDoc, 45, 0, 0, 0)

            End If

        Loop

        drSQLDataReader1.Close()

        ' An abort skips the final subtotal and grand total; the partial sheet is kept and marked
        ' at FinReporte.
        If blnAbortar Then : GoTo FinReporte
        End If

        ' The last group never meets a concept change inside the loop, so it is closed here.
        If i32CurDoc <> -1 Then

            i32RFi = i32Row
            strCadTit = strCodDocCur & "_" & strDscDocCur
            Call Set_Tots(i32Row, strCadTit, i32RIn, i32RFi, "", True, 0, True, True)
            strCadeDocOri = strCadeDocOri & i32Row.ToString & "/"

            ' The grand total has no row range (0, 0); Set_Tots builds it only from the subtotal
            ' rows listed in strCadeDocOri, e.g. "=+F10+F25".
            i32Row = i32Row + 1 : strCadTit = "EMPRESA"
            Call Set_Tots(i32Row, strCadTit, 0, 0, strCadeDocOri, True, 0, True, True)

        End If

        Just_Select_Celda(6, 1, 0, 0)

' Reached on success, on abort and when there are no rows; it drops the local temp tables and,
' separately, the global series table.
FinReporte:

        '=======================================================
        'Drop temporary tables Nr 1 and Nr 2
        '=======================================================
        '
        Call Drop_TempTable(strCadTempDocs, "", True, False)
        Call Drop_TempTable(strCadTempDocs2, "", True, True)

        Show_In_Process_Documentos(False, , True)

        ' strBitaco stays empty on a successful or aborted run with data, so frmBitaco is shown
        ' only when nothing was generated.
        strBitaco = ""

        If blnHayRegs Then

            If blnAbortar Then
                Call Dsply_Process_Aborted(i32Row + 2, 2, 0, 0, "Reporte ABORTADO")
            End If

            ' Only the references are released; Excel stays open and visible with the workbook for
            ' the user.
            xlSheet = Nothing
            xlBook = Nothing
            objExcel = Nothing

        Else

            ' Without rows the report is not generated, and the message tells whether that came
            ' from an abort or from an empty selection.
            If blnAbortar Then

                strBitaco = vbCrLf & vbCrLf & vbCrLf & Space(10) & "Proceso:   A B O R T A D O"

            Else

                strBitaco = vbCrLf & " NO Hay Movimientos:" & vbCrLf & vbCrLf & Space(10) & _
                    "En Criterio Seleccionado"

            End If

            strEncBitaco = "Reporte NO Generado"

        End If

        If strBitaco.Length > 0 Then

            ' frmBitaco is placed over this form through the shared position array before it is
            ' shown modally.
            aintBitaco_LTHW(1) = Me.Left : aintBitaco_LTHW(2) = Me.Top : aintBitaco_LTHW(3) = Me.Height _
                : aintBitaco_LTHW(4) = Me.Width

            frmBitaco.ShowDialog()

        End If

        My.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Reads the shared reader row by row while the IdDoc stays equal to the one at entry. In
    ''' detail mode it writes one sheet row per movement; in summary mode it adds movement amounts
    ''' into the ByRef document totals. Either way it leaves the reader one row past the document.
    ''' strCadeDocOri here is the caller's strCadSeries and collects origin references.
    ''' </summary>
    Private Sub Detalles_Doc(ByRef blnToggle As Boolean, _
                             ByRef i32Row As Integer, _
                             ByRef i32CntRecs As Integer, _
                             ByRef blnMainLoop As Boolean, _
                             ByRef i32IdDoc As Integer, _
                             ByRef dcmDocDct As Decimal, _
                             ByRef dcmDocNet As Decimal, _
                             ByRef dcmDocImpto1 As Decimal, _
                             ByRef dcmDocTot As Decimal, _
                             ByRef dcmDocCosto As Decimal, _
                             ByRef strCadeDocOri As String, _
                             ByRef dtmFecDoc As Date, _
                             ByRef lngFolio As Long, _
                             ByRef strSerie As String, _
                             ByRef strCodCliPrv As String, _
                             ByRef strRazSoc As String, _
                             ByRef strCodNomAge As String, _
                             ByVal strCodNomProj As String, _
                             ByRef astrTxExDoc() As String, _
                             ByRef strRefDoc As String, _
                             ByRef strObsDoc As String, _
                             ByRef blnDocCancel As Boolean)

        Dim dcmWrkDct As Decimal, dcmDctMov1 As Decimal,
            dcmDctMov2 As Decimal, dcmDctMov3 As Decimal, dcmDctMov4 As Decimal,
            dcmDctMov5 As Decimal, dcmNetMov As Decimal, dcmImpto1Mov As Decimal,
            dcmTotMov As Decimal, dcmCosto As Decimal, strWrkDocOri As String,
            lngWrkFolio As Long, strDscMone As String, dcmTipCam As Decimal,
            strRefMov As String, strCodAlm As String, strNomAlm As String,
            strCodProd As String, strNomProd As String,
            dcmUnids As Decimal, dcmPrecio As Decimal, strCadSeMo As String,
            i32IdDocOri As Integer, strRCs As String, strCadColSum1 As String,
            strCadColSum2 As String, strWrk As String, i32WrkIdNumSerieMov As Integer,
            astrTxExMov(3) As String, astrClas(6) As String,
            strCadSeries As String

        ' Freezes the IdDoc at entry; the ByRef i32IdDoc is overwritten after each Read, which is
        ' what ends the loop.
        i32IdDocOri = i32IdDoc
        ' The list starts and ends with "/" so each reference can be tested as "/ref/" without
        ' partial matches.
        strCadeDocOri = "/"

        Dim i32WrkRoIn As Integer, i32WrkRow As Integer

        ' i32WrkRoIn keeps the document's first row for shading. In detail mode the row steps back
        ' once, so the first movement's +1 lands on the row the caller already used for the
        ' document.
        i32WrkRoIn = i32Row : i32Row = i32Row + If(blnDetaMovs, -1, 0)

        ' blnAbortar is checked here as well, so an abort stops even in the middle of a document
        ' with many movements.
        Do While (blnMainLoop AndAlso i32IdDocOri = i32IdDoc AndAlso
                  Not blnAbortar)

            With drSQLDataReader1

                dcmDctMov1 = .GetDouble(38) : dcmDctMov2 = .GetDouble(39)
                dcmDctMov3 = .GetDouble(40) : dcmDctMov4 = .GetDouble(41)
                dcmDctMov5 = .GetDouble(42) : dcmNetMov = .GetDouble(9)
                dcmImpto1Mov = .GetDouble(10) : dcmTotMov = .GetDouble(11)
                ' Origin series and folio identify the document from which this movement came,
                ' through the joins made in tables 09 and 10.
                dcmCosto = .GetDouble(12) : strWrkDocOri = .GetString(21).Trim()
                lngWrkFolio = .GetDouble(22)

            End With

            ' Example: series "A" and folio 57 give "A:57"; an empty series gives "57"; a folio of
            ' 0 drops the number.
            strRCs = strWrkDocOri & If(strWrkDocOri.Length > 0, ":", "") & If(lngWrkFolio > 0, lngWrkFolio.ToString, "")

            If blnDetaMovs Then 'Poner Detalle de movimientos

                ' i32WrkRow counts movements of this document; it starts at zero on each call.
                i32Row = i32Row + 1 : i32WrkRow = i32WrkRow + 1

                With drSQLDataReader1

                    strRefMov = .GetString(13)
                    strCodAlm = .GetString(14)
                    strNomAlm = .GetString(15)
                    strCodProd = .GetString(16)
                    strNomProd = .GetString(17)
                    dcmUnids = .GetDouble(18)
                    dcmPrecio = .GetDouble(19)
                    strCadSeMo = .GetString(20)

                    astrTxExMov(1) = .GetString(23)
                    astrTxExMov(2) = .GetString(24)
                    astrTxExMov(3) = .GetString(25)
                    astrClas(1) = .GetString(28)
                    astrClas(2) = .GetString(45)
                    astrClas(3) = .GetString(46)
                    astrClas(4) = .GetString(47)
                    astrClas(5) = .GetString(48)
                    astrClas(6) = .GetString(49)

                    strDscMone = .GetString(34)

                    dcmTipCam = .GetDouble(35)
                    i32WrkIdNumSerieMov = .GetInt32(36)

                End With

                ' The first movement shares the row where the caller wrote the document fields;
                ' later movement rows repeat those fields so each row can be filtered or sorted on
                ' its own.
                If i32WrkRow > 1 Then

                    xlSheet.Cells(i32Row, 1).Value = dtmFecDoc
                    xlSheet.Cells(i32Row, 2).Value = lngFolio
                    xlSheet.Cells(i32Row, 3).Value = strSerie
                    xlSheet.Cells(i32Row, 4).Value = strCodCliPrv
                    xlSheet.Cells(i32Row, 5).Value = strRazSoc
                    xlSheet.Cells(i32Row, 27).Value = If(strCodNomAge.Length > 0, " ", "") & strCodNomAge
                    xlSheet.Cells(i32Row, 28).Value = If(strCodNomProj.Length > 0, " ", "") & strCodNomProj

                    For i As Integer = 1 To 3
                        xlSheet.Cells(i32Row, 34 + i).Value = " " & astrTxExDoc(i)
                    Next

                    xlSheet.Cells(i32Row, 38).Value = " " & strRefDoc
                    xlSheet.Cells(i32Row, 39).Value = " " & strObsDoc

                End If

                ' The five discount columns are summed into one discount shown negative in column
                ' 7, and column 8 is net minus that sum.
                dcmWrkDct = dcmDctMov1 + dcmDctMov2 + dcmDctMov3 + dcmDctMov4 + dcmDctMov5

                xlSheet.Cells(i32Row, 6).Value = dcmNetMov
                xlSheet.Cells(i32Row, 7).Value = -dcmWrkDct
                xlSheet.Cells(i32Row, 8).Value = (dcmNetMov - dcmWrkDct)
                xlSheet.Cells(i32Row, 9).Value = dcmImpto1Mov
                xlSheet.Cells(i32Row, 10).Value = dcmTotMov
                xlSheet.Cells(i32Row, 11).Value = dcmCosto

                strCadColSum1 = Get_Celda(i32Row, 8, False, False)
                strCadColSum2 = Get_Celda(i32Row, 11, False, False)

                ' Same per-row profit formula as summary mode: column 8 minus column 11.
                xlSheet.Cells(i32Row, 12).Formula = "=" & strCadColSum1 & "-" & strCadColSum2

                xlSheet.Cells(i32Row, 13).Value = strDscMone
                xlSheet.Cells(i32Row, 14).Value = dcmTipCam
                xlSheet.Cells(i32Row, 15).Value = strRefMov
                xlSheet.Cells(i32Row, 16).Value = " " & strCodAlm.Trim & "_" & strNomAlm
                xlSheet.Cells(i32Row, 17).Value = strCodProd
                xlSheet.Cells(i32Row, 18).Value = strNomProd
                xlSheet.Cells(i32Row, 19).Value = dcmUnids
                xlSheet.Cells(i32Row, 20).Value = dcmPrecio
                xlSheet.Cells(i32Row, 21).Value = strCadSeMo

                ' A leading space keeps Excel from turning a reference such as "57" into a number.
                strWrk = If(strRCs.Length > 0, " ", "") & strRCs
                xlSheet.Cells(i32Row, 22).Value = strWrk

                For i As Integer = 1 To 3
                    xlSheet.Cells(i32Row, 22 + i).Value = " " & astrTxExMov(i)
                Next

                ' IdMovConSerie is the movement id only when the movement has serial numbers, so
                ' the extra query runs just for those movements.
                If i32WrkIdNumSerieMov > 0 Then
                    strCadSeries = Get_NumerosSerie(i32WrkIdNumSerieMov)
                    xlSheet.Cells(i32Row, 26).Value = " " & strCadSeries
                End If

                For i As Integer = 1 To 6
                    xlSheet.Cells(i32Row, 28 + i).Value = " " & astrClas(i)
                Next

            Else

                ' Summary mode writes nothing here; the caller writes these document totals after
                ' the loop.
                dcmWrkDct = dcmDctMov1 + dcmDctMov2 + dcmDctMov3 + dcmDctMov4 + dcmDctMov5

                dcmDocDct = dcmDocDct + dcmWrkDct
                dcmDocNet = dcmDocNet + dcmNetMov
                dcmDocImpto1 = dcmDocImpto1 + dcmImpto1Mov
                dcmDocTot = dcmDocTot + dcmTotMov
                dcmDocCosto = dcmDocCosto + dcmCosto

                ' Each origin reference is added once per document, even when several movements
                ' share it.
                If strRCs.Length > 0 Then
                    If strCadeDocOri.IndexOf("/" & strRCs & "/") < 0 Then
                        strCadeDocOri = strCadeDocOri & strRCs & "/"
                    End If
                End If

            End If

            i32CntRecs = i32CntRecs + 1

            prgProgress.Value = i32CntRecs

            ' Lets the abort button and progress bar update while the long loop holds the UI
            ' thread.
            My.Application.DoEvents()

            ' Advancing here is what lets the outer loop continue without its own Read; the new
            ' IdDoc decides whether this loop goes on.
            blnMainLoop = drSQLDataReader1.Read()

            If blnMainLoop Then : i32IdDoc = drSQLDataReader1.GetInt32(3)

            End If

        Loop

        ' Alternating the flag per document gives striped groups; in detail mode every second
        ' document's rows, columns 1 to 39, get color index 15.
        If Not blnAbortar Then

            blnToggle = Not blnToggle

            If blnToggle AndAlso blnDetaMovs Then

                Call Set_Color_Celdas(i32WrkRoIn, 1, 15, i32Row, 39, 0)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Reads the serial numbers of one movement from the global series table and joins them as
    ''' "S1/S2/S3". An empty string means none were found.
    ''' </summary>
    Private Function Get_NumerosSerie(ByRef i32IdMov As Integer) As String

        Dim strSQLQuery As String, strNumSerie As String,
            drSQLDataReader As System.Data.SqlClient.SqlDataReader

        strSQLQuery = "SELECT NumSerie FROM ##Temp_Series" & strGUID_Series & " WHERE IdMov=" & i32IdMov.ToString()

        ' Uses the second connection because drSQLDataReader1 is still open on the main one. The
        ' table is a global ## temp table so that it is visible from this other session.
        drSQLDataReader = Do_Execute_Reader_ConnX(strSQLQuery, cnnSQLConnection2)

        Get_NumerosSerie = ""

        Do While drSQLDataReader.Read()

            strNumSerie = drSQLDataReader.GetString(0)
            Get_NumerosSerie = Get_NumerosSerie & strNumSerie.Trim & "/"

        Loop

        drSQLDataReader.Close()

        ' Removes the trailing "/" left by the loop, e.g. "S1/S2/" becomes "S1/S2".
        If Get_NumerosSerie.Length > 0 Then : Get_NumerosSerie = Get_NumerosSerie.Substring(0, Get_NumerosSerie.Length - 1)

        End If

    End Function

    ''' <summary>
    ''' Moves i32Row one down and writes totals for columns 6 to 12 on it. The formula sums rows
    ''' i32RIn to i32RFi when both are non-zero, then adds each row listed in strRA ("r1/r2/"). The
    ''' "Total" label goes in column 2, and the range from column 2 to 12 gets the requested font,
    ''' fill and lines.
    ''' </summary>
    Private Sub Set_Tots(ByRef i32Row As Integer, _
                         ByRef strTit As String, _
                         ByRef i32RIn As Integer, _
                         ByRef i32RFi As Integer, _
                         Optional ByVal strRA As String = "", _
                         Optional ByVal blnBold As Boolean = True, _
                         Optional ByVal intFS As Integer = 0, _
                         Optional ByVal blnBGColor As Boolean = False, _
                         Optional ByVal blnBottLine As Boolean = False)

        Const i32StCol As Integer = 6, i32EnCol As Integer = 12

        Dim strCadFor As String, strCadCol1 As String, strCadCol2 As String,
            strRefAdic As String, i32PosSep As Integer, strRowAdic As String

        ' The total always goes on the row after the caller's last row, and the ByRef update lets
        ' the caller continue below it.
        i32Row = i32Row + 1

        Just_Select_Celda(i32Row, 1, 0, 0)

        For i32Col As Integer = i32StCol To i32EnCol

            strCadFor = "="

            ' A zero in either bound means no range sum, which is how the EMPRESA total adds only
            ' the subtotal rows.
            If i32RIn <> 0 AndAlso i32RFi <> 0 Then

                strCadCol1 = Get_Celda(i32RIn, i32Col, False, False)
                strCadCol2 = Get_Celda(i32RFi, i32Col, False, False)
                strCadFor = "=" & "SUM(" & strCadCol1 & ":" & strCadCol2 & ")"

            End If

            ' strRA is copied per column because the loop below consumes the string.
            strRefAdic = strRA

            Do While strRefAdic.Length > 0

                i32PosSep = strRefAdic.IndexOf("/")

                ' Each entry must end with "/", as the callers build it; the text before it is a
                ' row number.
                strRowAdic = strRefAdic.Substring(0, i32PosSep)
                strRefAdic = strRefAdic.Substring(i32PosSep + 1)
                strCadCol1 = "+"
                strCadCol2 = Get_Celda(CInt(strRowAdic), i32Col, False, False)

                strCadFor = strCadFor & strCadCol1 & strCadCol2

            Loop

            ' If neither a range nor extra rows were given the formula is only "=", and the cell
            ' is left untouched.
            If strCadFor.Length > 1 Then : xlSheet.Cells(i32Row, i32Col).Formula = strCadFor
            End If

        Next

        xlSheet.Cells(i32Row, 2).Value = "  Total " & strTit

        strCadCol1 = Get_Celda(i32Row, 2, False, False)
        strCadCol2 = Get_Celda(i32Row, i32EnCol, False, False)

        xlSheet.Range(strCadCol1 & ":" & strCadCol2).Select()
        objExcel.Selection.Font.Bold = blnBold

        If blnBGColor Then : objExcel.Selection.Interior.ColorIndex = 34
        End If

        If intFS <> 0 Then : objExcel.Selection.Font.Size = intFS
        End If

        Call Set_TopLine(i32Row, i32StCol, i32Row, i32EnCol, False)

        If blnBottLine Then : Call Set_Underline(i32Row, i32StCol, i32Row, i32EnCol, True)
        End If

    End Sub

    ''' <summary>
    ''' Prepares a single sheet named "Documentos" and lays out 39 logical columns. Fourteen of them
    ''' exist only in detail mode and are skipped in summary mode, so the remaining ones are packed
    ''' left in order. The header then spans the count of placed columns.
    ''' </summary>
    Private Sub Set_Configure_Sheet()

        Dim blnStrg As Boolean, blnFecha As Boolean,
            strHdrTit1 As String, strHdrTit2 As String, i32Cols As Integer,
            i32Col As Integer,
            i32WrkFCCP As Integer, i32NumCols As Integer, strCodFmt As String, strSFmtNumero As String,
            strSFmtMoneda As String, strDscCol As String,
            strWrkCols As String, i32ColInExcel As Integer,
            blnDocDocMov As Boolean, blnDetaDocOri As Boolean, i32FS As Integer,
            blnFijaCol As Boolean, intLenFil As Integer

        ' Four-section Excel formats: positive with a trailing space, negative in red parentheses,
        ' then zero. The currency variant shows zero as a blank space, and it is used only for the
        ' discount column.
        strSFmtNumero = "#,##0.00_ ;[RED](#,##0.00);#,##0.00_;"
        strSFmtMoneda = "#,##0.00_ ;[RED](#,##0.00);\ "

        Dim intCntWS As Integer, i32Sheet As Integer,
            i32WrkNumWS As Integer

        'Delete all work sheets different to first one
        '
        intCntWS = xlBook.Worksheets.Count

        ' Deletes from the last sheet down to sheet 2 so deleting does not shift the indexes still
        ' to be visited.
        For i32Sheet = intCntWS To 2 Step -1
            xlSheet = xlBook.Worksheets(i32Sheet)
            xlSheet.Select()
            xlSheet.Delete()
        Next

        'Add a worksheet if there is none
        '
        i32WrkNumWS = objExcel.Worksheets.Count

        ' Runs once only when no worksheet is left; otherwise the range is empty.
        For i32Sheet = (i32WrkNumWS + 1) To 1
            objExcel.Worksheets.Add()
        Next

        xlSheet = objExcel.Worksheets(1)
        xlSheet.Select()

        ' Sets base font, size, row height and vertical centring on the whole sheet before column
        ' formats are applied.
        xlSheet.Cells.Select()
        objExcel.Selection.Font.Name = "Calibri"
        objExcel.Selection.Font.Size = 8
        objExcel.Selection.RowHeight = 12
        objExcel.Selection.verticalalignment = Excel.XlVAlign.xlVAlignCenter

        Just_Select_Celda(1, 1, 0, 0)

        xlSheet.Name = "Documentos"

        ' The first title shows the start date and, only when the end differs, " al " plus the end
        ' date.
        strHdrTit1 = lblFecIniString.Text & IIf(dtpFecIni.Value <> dtpFecFin.Value,
                       " al " & lblFecFinString.Text, "")
        strHdrTit1 = "Documentos_(" & strHdrTit1 & ")" & _
            If(blnDetaMovs, "  Con Detalle Movs", "")

        ' Combo and checklist items hold a 60-character padded description followed by an id or
        ' index, so the first 60 characters are the visible text.
        strHdrTit2 = (cboDocModelo.SelectedItem.ToString().Substring(0, 60)).Trim & "_("

        For i32Col = 1 To chklstDocumentos.CheckedItems.Count
            strHdrTit2 = strHdrTit2 & chklstDocumentos.CheckedItems(i32Col - 1).ToString().Substring(0, 60).Trim & " / "
        Next

        ' Drops the final " / " and closes the parenthesis.
        strHdrTit2 = strHdrTit2.Substring(0, strHdrTit2.Length - 3) & ")"

        ' Columns present only in detail mode (movement reference, warehouse, product, quantity,
        ' price, SegCon, movement texts, serial number and the six classifications); in summary
        ' mode they are skipped.
        strWrkCols = "/15/16/17/18/19/20/21/23/24/25/26/29/30/31/32/33/34/"

        i32Cols = 7 + 32

        i32WrkFCCP = 0

        For i32Col = 1 To i32Cols

            i32NumCols = 14 : strCodFmt = ""
            i32ColInExcel = 0 : strDscCol = ""
            blnStrg = False : blnDocDocMov = False : blnFecha = False : blnDetaDocOri = False

            ' Example in summary mode: logical 22 (Doc Origen) becomes sheet column 15, 27 and 28
            ' become 16 and 17, and 35 to 39 become 18 to 22, the positions the report loop writes
            ' to.
            blnFijaCol = (Not blnDetaMovs AndAlso strWrkCols.IndexOf("/" & i32Col.ToString & "/") > -1)

            ' A skipped column is routed to Case 0 so no format or title is set for it.
            i32ColInExcel = If(blnFijaCol, 0, i32Col)

            Select Case i32ColInExcel

                Case 0
                Case 1 : i32NumCols = 10 : blnFecha = True : strCodFmt = "yyyy/mm/dd;@"
                    strDscCol = "Fecha"

                Case 2 : i32NumCols = 5 : strDscCol = "Folio"

                Case 3 : i32NumCols = 4 : blnStrg = True : strDscCol = "Serie"

                Case 4
                    i32NumCols = 8 : blnStrg = True : strDscCol = "Cli/Prov"

                Case 5
                    i32NumCols = 26 : blnStrg = True : strDscCol = "Razón Social"

                Case 6 To 12
                    i32NumCols = 10
                    strCodFmt = If(i32ColInExcel = 7, strSFmtMoneda, strSFmtNumero)
                    ' Choose is 1-based, so subtracting 5 maps column 6 to "SubTotal" through
                    ' column 12 to "Utilidad".
                    strDscCol = Choose(i32ColInExcel - 5, "SubTotal", "Descuento", "Neto", _
                         "IVA", "Total", "Costo", "Utilidad")

                Case 13
                    i32NumCols = 8
                    blnStrg = True : strDscCol = "Moneda"

                Case 14
                    i32NumCols = 5
                    blnFecha = True : strCodFmt = "General"
                    strDscCol = "Tipo Cambio"

                Case 15
                    i32NumCols = 10 : blnStrg = True : strDscCol = "Refer"

                Case 16
                    i32NumCols = 14 : blnStrg = True : strDscCol = "Almacén"

                Case 17
                    i32NumCols = 6 : blnStrg = True : blnFecha = True
                    strDscCol = "CodProd"

                Case 18
                    i32NumCols = 26 : blnStrg = True : strDscCol = "Producto"

                Case 19
                    i32NumCols = 8 : strCodFmt = "General" : strDscCol = "Cant"

                Case 20
                    i32NumCols = 10 : strCodFmt = strSFmtNumero : strDscCol = "Precio"

                Case 21
                    i32NumCols = 7 : blnStrg = True : strDscCol = "Cen Cos"

                Case 22
                    i32NumCols = 10 : blnStrg = True : strDscCol = "Doc Origen"

                Case 23 To 25
                    i32NumCols = 7 : blnStrg = True
                    strDscCol = "TxExMo" & (i32ColInExcel - 22).ToString

                Case 26 : i32NumCols = 14 : blnStrg = True : strDscCol = "No. Serie"

                Case 27 : i32NumCols = 20 : blnStrg = True : strDscCol = "Agente"

                Case 28 : i32NumCols = 20 : blnStrg = True : strDscCol = "Proyecto"

                Case 29 To 34
                    i32NumCols = 8 : blnStrg = True
                    strDscCol = "ClasProd #" & (i32ColInExcel - 28).ToString

                Case 35 To 37
                    i32NumCols = 8 : blnStrg = True
                    strDscCol = "TxExDo" & (i32ColInExcel - 34).ToString

                Case 38 : i32NumCols = 10 : blnStrg = True : strDscCol = "RefDoc"

                Case 39 : i32NumCols = 16 : blnStrg = True : strDscCol = "ObsDoc"

            End Select

            ' i32WrkFCCP is the actual sheet column, advanced only for placed columns.
            If Not blnFijaCol Then

                i32WrkFCCP = i32WrkFCCP + 1

                Call Set_Sheet_Standard_Col(i32WrkFCCP, i32NumCols, blnStrg,
                                            strCodFmt, blnDocDocMov, blnFecha, 0, blnDetaDocOri,
                                            strDscCol, 4)

            End If

        Next

        intLenFil = strHdrTit2.Length
        ' Longer second titles get smaller fonts: over 500 characters size 7, down to 12 for 100
        ' or fewer; e.g. 250 characters gives 10.
        i32FS = If(intLenFil > 500, 7, If(intLenFil > 400, 8, If(intLenFil > 300, 9,
                If(intLenFil > 200, 10, If(intLenFil > 100, 11, 12)))))

        Call Set_Standard_Header(5, 6, 4, 18, strHdrTit1, 13, strHdrTit2, i32FS, i32WrkFCCP, 3, True, 0)

        Just_Select_Celda(1, 1, 0, 0)

    End Sub

    ''' <summary>
    ''' Builds the report data as a chain of SQL temp tables, each adding joined columns to the
    ''' previous one, ending in #Temp_Docs. It appends each table name plus "\" to strCadTmps
    ''' (strCadTmps2 for the global series table) for later dropping, and returns the final row
    ''' count in intRegs.
    ''' </summary>
    Private Sub Create_Update_TempTables(ByRef intRegs As Integer, _
                                         ByRef strCadTmps As String, _
                                         ByRef strCadTmps2 As String)

        Dim dtmFi As Date, dtmFf As Date, strSQLQuery As String, strSQLQueryBit As String,
            intIdDoc As Integer, i32Dr As Integer, strWrk1 As String, strDoctos As String

        Show_In_Process_Documentos(True, "Preparando Info")

        dtmFi = dtpFecIni.Value : dtmFf = dtpFecFin.Value

        strDoctos = ""

        ' Needs at least one ticked concept; the process button is enabled only then, and the
        ' trailing-comma trim below relies on a non-empty list.
        For i32Dr = 1 To chklstDocumentos.CheckedItems.Count

            ' The text after the first 60 characters of a checklist item is an index into
            ' astrDoctos, not the concept id.
            intIdDoc = chklstDocumentos.CheckedItems(i32Dr - 1).ToString().Substring(60)

            ' astrDoctos entries hold description (60), concept id, then a one-character "*" or
            ' "X" flag. Example: "12*" becomes 12 after the next line removes the flag.
            strWrk1 = astrDoctos(intIdDoc).Substring(60)

            intIdDoc = strWrk1.Substring(0, strWrk1.Length - 1)

            strDoctos = strDoctos & intIdDoc.ToString & ","

        Next

        ' Removes the last comma, e.g. "12,15," becomes "12,15" for the IN list.
        strDoctos = strDoctos.Substring(0, strDoctos.Length - 1)

        'Table 00
        '
        strSQLQuery = "SELECT CIDCONCEPTODOCUMENTO AS IdDocConcep,CIDDOCUMENTO AS IdDoc," & _
            "CFECHA AS FecDoc,CFOLIO AS Folio,CSERIEDOCUMENTO AS Serie,CIDCLIENTEPROVEEDOR AS IdCliPrv," & _
            "CRAZONSOCIAL AS RazSoc,CCANCELADO AS Cancelado,CNETO AS NetDoc,CIMPUESTO1 AS Impto1Doc," & _
            "CTOTAL AS TotDoc,CIDMONEDA AS IdMone,CTIPOCAMBIO AS TipCam,CIDAGENTE AS IdAge,CIDPROYECTO AS IdProj," & _
            "CREFERENCIA AS RefDoc,ISNULL(COBSERVACIONES,'') AS ObsDoc,CTEXTOEXTRA1 AS TxEx1Doc,CTEXTOEXTRA2 AS TxEx2Doc," & _
            "CTEXTOEXTRA3 AS TxEx3Doc" & _
            " INTO #Temp_Docs00 FROM dbo.admDocumentos"

        ' Dates are sent as yyyyMMdd literals, and both ends of the range are inclusive.
        strSQLQueryBit = " WHERE (CIDCONCEPTODOCUMENTO IN (" & strDoctos & ")) AND (CFECHA>='" & Format(dtmFi, "yyyyMMdd") & _
            "') AND (CFECHA<='" & Format(dtmFf, "yyyyMMdd") & "')"

        strSQLQuery = strSQLQuery & strSQLQueryBit

        Call Do_Execute_NonQuery_ConnX(strSQLQuery, 0, False, "", Nothing)

        ' Table names are recorded as soon as each SELECT INTO runs, so cleanup covers whatever
        ' exists.
        strCadTmps = strCadTmps & "Docs00\"

        'Table 01
        '
        strSQLQuery = "SELECT ISNULL(T2.CCODIGOCONCEPTO,'') AS CodDocConcep,ISNULL(T2.CNOMBRECONCEPTO,'') AS DscDocConcep,T1.* INTO #Temp_Docs01" & _
            " FROM #Temp_Docs00 AS T1 LEFT OUTER JOIN dbo.admConceptos AS T2 ON (T1.IdDocConcep=T2.CIDCONCEPTODOCUMENTO)"

        Call Do_Execute_NonQuery_ConnX(strSQLQuery, 0, False, "", Nothing)

        strCadTmps = strCadTmps & "Docs01\"

        ' Cancelled documents keep their row but lose their amounts. IdDoc is negated, and it is
        ' the key table 05 joins to movements; the report loop still sees a distinct IdDoc per
        ' document.
        strSQLQuery = "UPDATE #Temp_Docs01 SET IdDoc=-IdDoc,NetDoc=0,Impto1Doc=0,TotDoc=0 WHERE Cancelado=1"
        Call Do_Execute_NonQuery_ConnX(strSQLQuery, 0, False, "", Nothing)

        'Table 02
        '
        strSQLQuery = "SELECT T1.*,ISNULL(T2.CCODIGOCLIENTE,'') AS CodCliPrv INTO #Temp_Docs02" & _
            " FROM #Temp_Docs01 AS T1 LEFT OUTER JOIN dbo.admClientes AS T2" & _
            " ON (T1.IdCliPrv=T2.CIDCLIENTEPROVEEDOR)"

        Call Do_Execute_NonQuery_ConnX(strSQLQuery, 0, False, "", Nothing)

        strCadTmps = strCadTmps & "Docs02\"

        'Table 03
        '
        strSQLQuery = "SELECT T1.*,ISNULL(T2.CCODIGOAGENTE,'') AS CodAge,ISNULL(T2.CNOMBREAGENTE,'') AS NomAge INTO #Temp_Docs03" & _
            " FROM #Temp_Docs02 AS T1 LEFT OUTER JOIN dbo.admAgentes AS T2" & _
            " ON (T1.IdAge=T2.CIDAGENTE)"

        Call Do_Execute_NonQuery_ConnX(strSQLQuery, 0, False, "", Nothing)

        strCadTmps = strCadTmps & "Docs03\"

        'Table 04
        '
        strSQLQuery = "SELECT T1.*,ISNULL(T2.CCODIGOPROYECTO,'') AS CodProj,ISNULL(T2.CNOMBREPROYECTO,'') AS NomProj INTO #Temp_Docs04" & _
            " FROM #Temp_Docs03 AS T1 LEFT OUTER JOIN dbo.admProyectos AS T2" & _
            " ON (T1.IdProj=T2.CIDPROYECTO)"

        Call Do_Execute_NonQuery_ConnX(strSQLQuery, 0, False, "", Nothing)

        strCadTmps = strCadTmps & "Docs04\"

        'Table 05
        '
        strSQLQuery = "SELECT T1.*,ISNULL(T2.CIDMOVIMIENTO,0) AS IdMov,ISNULL(T2.CNUMEROMOVIMIENTO,0) AS NumMov" & _
            ",ISNULL(T2.CIDPRODUCTO,0) AS IdProd,ISNULL(T2.CIDALMACEN,0) AS IdAlm,ISNULL(T2.CUNIDADES,0) AS Unids" & _
            ",ISNULL(T2.CPRECIO,0) AS Precio,ISNULL(T2.CCOSTOESPECIFICO,0) AS Costo" & _
            ",ISNULL(T2.CDESCUENTO1,0) AS Dct1Mov,ISNULL(T2.CDESCUENTO2,0) AS Dct2Mov" & _
            ",ISNULL(T2.CDESCUENTO3,0) AS Dct3Mov,ISNULL(T2.CDESCUENTO4,0) AS Dct4Mov" & _
            ",ISNULL(T2.CDESCUENTO5,0) AS Dct5Mov,ISNULL(T2.CNETO,0) AS NetMov" & _
            ",ISNULL(T2.CIMPUESTO1,0) AS Impto1Mov,ISNULL(T2.CTOTAL,0) AS TotMov" & _
            ",ISNULL(T2.CREFERENCIA,'') AS RefMov,ISNULL(T2.CSCMOVTO,'') AS SegCon" & _
            ",ISNULL(T2.CTEXTOEXTRA1,'') AS TxEx1Mov,ISNULL(T2.CTEXTOEXTRA2,'') AS TxEx2Mov" & _
            ",ISNULL(T2.CTEXTOEXTRA3,'') AS TxEx3Mov,ISNULL(T2.CIDMOVTOORIGEN,0) AS IdDocOri" & _
            " INTO #Temp_Docs05" & _
            " FROM #Temp_Docs04 AS T1 LEFT OUTER JOIN dbo.admMovimientos AS T2" & _
            " ON (T1.IdDoc=T2.CIDDOCUMENTO)"

        ' Table 05 gives one row per movement. The LEFT JOIN and ISNULL keep a document with no
        ' matching movement as one row with zero amounts and empty texts.
        Call Do_Execute_NonQuery_ConnX(strSQLQuery, 0, False, "", Nothing)

        strCadTmps = strCadTmps & "Docs05\"

        'Table 06
        '
        strSQLQuery = "SELECT T1.*,ISNULL(T2.CCODIGOALMACEN,'') AS CodAlm,ISNULL(T2.CNOMBREALMACEN,'') AS NomAlm INTO #Temp_Docs06" & _
            " FROM #Temp_Docs05 AS T1 LEFT OUTER JOIN dbo.admAlmacenes AS T2" & _
            " ON (T1.IdAlm=T2.CIDALMACEN)"

        Call Do_Execute_NonQuery_ConnX(strSQLQuery, 0, False, "", Nothing)

        strCadTmps = strCadTmps & "Docs06\"

        'Table 07
        '
        strSQLQuery = "SELECT T1.*,ISNULL(T2.CCODIGOPRODUCTO,'') AS CodProd,ISNULL(T2.CNOMBREPRODUCTO,'') AS NomProd" & _
            ",ISNULL(T2.CIDVALORCLASIFICACION1,0) AS IdClas1Prod,ISNULL(T2.CIDVALORCLASIFICACION2,0) AS IdClas2Prod" & _
            ",ISNULL(T2.CIDVALORCLASIFICACION3,0) AS IdClas3Prod,ISNULL(T2.CIDVALORCLASIFICACION4,0) AS IdClas4Prod" & _
            ",ISNULL(T2.CIDVALORCLASIFICACION5,0) AS IdClas5Prod,ISNULL(T2.CIDVALORCLASIFICACION6,0) AS IdClas6Prod" & _
            " INTO #Temp_Docs07" & _
            " FROM #Temp_Docs06 AS T1 LEFT OUTER JOIN dbo.admProductos AS T2" & _
            " ON (T1.IdProd=T2.CIDPRODUCTO)"

        ' Table 07 adds product code, name and the six classification value ids.
        Call Do_Execute_NonQuery_ConnX(strSQLQuery, 0, False, "", Nothing)

        strCadTmps = strCadTmps & "Docs07\"

        'Table 08
        '
        strSQLQuery = "SELECT T1.*,ISNULL(T2.CVALORCLASIFICACION,'') AS DscClas1,ISNULL(T3.CVALORCLASIFICACION,'') AS DscClas2" & _
            ",ISNULL(T4.CVALORCLASIFICACION,'') AS DscClas3,ISNULL(T5.CVALORCLASIFICACION,'') AS DscClas4" & _
            ",ISNULL(T6.CVALORCLASIFICACION,'') AS DscClas5,ISNULL(T7.CVALORCLASIFICACION,'') AS DscClas6" & _
            " INTO #Temp_Docs08" & _
            " FROM #Temp_Docs07 AS T1" & _
            " LEFT OUTER JOIN dbo.admClasificacionesValores AS T2" & _
            " ON (T1.IdClas1Prod=T2.CIDVALORCLASIFICACION AND T1.IdClas1Prod>0)" & _
            " LEFT OUTER JOIN dbo.admClasificacionesValores AS T3" & _
            " ON (T1.IdClas2Prod=T3.CIDVALORCLASIFICACION AND T1.IdClas2Prod>0)" & _
            " LEFT OUTER JOIN dbo.admClasificacionesValores AS T4" & _
            " ON (T1.IdClas3Prod=T4.CIDVALORCLASIFICACION AND T1.IdClas3Prod>0)" & _
            " LEFT OUTER JOIN dbo.admClasificacionesValores AS T5" & _
            " ON (T1.IdClas4Prod=T5.CIDVALORCLASIFICACION AND T1.IdClas4Prod>0)" & _
            " LEFT OUTER JOIN dbo.admClasificacionesValores AS T6" & _
            " ON (T1.IdClas5Prod=T6.CIDVALORCLASIFICACION AND T1.IdClas5Prod>0)" & _
            " LEFT OUTER JOIN dbo.admClasificacionesValores AS T7" & _
            " ON (T1.IdClas6Prod=T7.CIDVALORCLASIFICACION AND T1.IdClas6Prod>0)"

        ' Table 08 joins the classification values six times, once per slot. The "> 0" conditions
        ' stop a zero id from matching, so an empty slot yields ''.
        Call Do_Execute_NonQuery_ConnX(strSQLQuery, 0, False, "", Nothing)

        strCadTmps = strCadTmps & "Docs08\"

        'Table 09
        '
        strSQLQuery = "SELECT T1.*,ISNULL(T2.CIDCONCEPTODOCUMENTO,0) AS IdDocConcepOri" & _
            ",ISNULL(T2.CFOLIO,0) AS FolioOri,ISNULL(T2.CSERIEDOCUMENTO,'') AS SerieOri" & _
            " INTO #Temp_Docs09" & _
            " FROM #Temp_Docs08 AS T1 LEFT OUTER JOIN dbo.admMovimientos AS T3 ON (T1.IdDocOri=T3.CIDMOVIMIENTO)" & _
            " LEFT OUTER JOIN dbo.admDocumentos AS T2" & _
            " ON (T3.CIDDOCUMENTO=T2.CIDDOCUMENTO)"

        ' Table 09 follows the movement's origin movement id to its movement, then to that
        ' movement's document, to get origin concept, folio and series.
        Call Do_Execute_NonQuery_ConnX(strSQLQuery, 0, False, "", Nothing)

        strCadTmps = strCadTmps & "Docs09\"

        'Table 10
        '
        strSQLQuery = "SELECT T1.*,ISNULL(T2.CCODIGOCONCEPTO,'') AS CodDocConcepOri,ISNULL(T2.CNOMBRECONCEPTO,'') AS DscDocConcepOri" & _
            " INTO #Temp_Docs10" & _
            " FROM #Temp_Docs09 AS T1 LEFT OUTER JOIN dbo.admConceptos AS T2 ON (T1.IdDocConcepOri=T2.CIDCONCEPTODOCUMENTO)"

        Call Do_Execute_NonQuery_ConnX(strSQLQuery, 0, False, "", Nothing)

        strCadTmps = strCadTmps & "Docs10\"

        'Table 11
        '
        strSQLQuery = "SELECT T1.*,ISNULL(T2.CPLURAL,'??') AS DscMone" & _
            " INTO #Temp_Docs11" & _
            " FROM #Temp_Docs10 AS T1 LEFT OUTER JOIN dbo.admMonedas AS T2 ON (T1.IdMone=T2.CIDMONEDA)"

        ' Table 11 adds the currency's plural name, or "??" when the currency id is not found.
        Call Do_Execute_NonQuery_ConnX(strSQLQuery, 0, False, "", Nothing)

        strCadTmps = strCadTmps & "Docs11\"

        'Series 00
        '
        strSQLQuery = "SELECT T1.IdMov,T2.CIDSERIE AS IdSerie INTO #Temp_Series00" & _
            " FROM #Temp_Docs11 AS T1 INNER JOIN dbo.admMovimientosSerie AS T2" & _
            " ON (T1.IdMov=T2.CIDMOVIMIENTO)"

        ' Inner join, so only movements that have serial entries appear here.
        Call Do_Execute_NonQuery_ConnX(strSQLQuery, 0, False, "", Nothing)

        strCadTmps = strCadTmps & "Series00\"

        'Series From Numeros 00
        '
        strGUID_Series = System.Guid.NewGuid.ToString().Replace("-", "")
        ' A new GUID per run makes the global ## name unique; unlike # tables it can be read from
        ' the second connection used by Get_NumerosSerie.
        strSQLQuery = "SELECT T1.*,ISNULL(T2.CNUMEROSERIE,'') AS NumSerie INTO ##Temp_Series" & strGUID_Series & " FROM #Temp_Series00 AS T1 LEFT OUTER JOIN dbo.admNumerosSerie AS T2" & _
            " ON (T1.IdSerie=T2.CIDSERIE)"

        Call Do_Execute_NonQuery_ConnX(strSQLQuery, 0, False, "", Nothing)

        ' Recorded in the separate list because the global table is dropped with different
        ' Drop_TempTable options.
        strCadTmps2 = strCadTmps2 & "Series" & strGUID_Series & "\"

        'Series From Numeros 01
        '
        strSQLQuery = "SELECT DISTINCT IdMov INTO #Temp_Series01 FROM ##Temp_Series" & strGUID_Series

        ' One row per movement with serials, so the next join adds no duplicate rows to
        ' #Temp_Docs.
        Call Do_Execute_NonQuery_ConnX(strSQLQuery, 0, False, "", Nothing)

        strCadTmps = strCadTmps & "Series01\"

        'Final Series
        '
        strSQLQuery = "SELECT T1.*,ISNULL(T2.IdMov,0) AS IdMovConSerie" & _
            " INTO #Temp_Docs FROM #Temp_Docs11 AS T1 LEFT OUTER JOIN #Temp_Series01 AS T2 ON (T1.IdMov=T2.IdMov)"

        ' IdMovConSerie is the movement id when serials exist and 0 otherwise, which is the test
        ' Detalles_Doc applies.
        Call Do_Execute_NonQuery_ConnX(strSQLQuery, 0, False, "", Nothing)

        strCadTmps = strCadTmps & "Docs\"

        strSQLQuery = "SELECT COUNT(*) FROM #Temp_Docs"
        Call Do_Execute_Scalar_Int_Str_ConnX(strSQLQuery, intRegs, "", False, False, "", False, Nothing)

        Show_In_Process_Documentos(False)

    End Sub

    ''' <summary>
    ''' Fills astrDoctos with every concept sorted by model, and astrDoctos(0) with the index of
    ''' each model's block. It then fills the model combo and selects the saved default or the first
    ''' entry. That selection raises SelectedIndexChanged, which reads astrDoctos, so the concept
    ''' pass must finish first.
    ''' </summary>
    Private Sub Cga_DocsModelo()

        Dim intIdDocMod As Integer, strCadeDoc As String,
            intIdConc As Integer, strDscConc As String,
            strSQLQuery As String, i32Dr As Integer,
            intIdDocModAnt As Integer, strWrk As String

        cboDocModelo.Items.Clear()

        Show_In_Process_Documentos(True, "Buscando 'Documentos Modelo'")

        '==========================================================
        'Documentos...
        '==========================================================
        strSQLQuery = "SELECT CIDDOCUMENTODE,CNOMBRECONCEPTO,CIDCONCEPTODOCUMENTO FROM dbo.admConceptos" & _
            " ORDER BY CIDDOCUMENTODE,CNOMBRECONCEPTO"

        drSQLDataReader1 = Do_Execute_Reader_ConnX(strSQLQuery, Nothing)

        ReDim astrDoctos(0)
        strCadeDoc = ""
        i32Dr = 0
        ' -999 marks that no model block has been opened yet, so no closing position is written
        ' before the first one.
        intIdDocModAnt = -999

        Do While drSQLDataReader1.Read()

            With drSQLDataReader1

                intIdDocMod = .GetInt32(0)
                strDscConc = .GetString(1)
                intIdConc = .GetInt32(2)

            End With

            i32Dr = i32Dr + 1
            ReDim Preserve astrDoctos(i32Dr)
            ' Entry layout: description padded to 60, concept id, then "*" if the id is in the
            ' saved default list or "X" otherwise.
            astrDoctos(i32Dr) = strDscConc.PadRight(60) & intIdConc.ToString
            ' Commas around the id keep 2 from matching inside 12; the default list is stored as
            ' ",12,15,".
            astrDoctos(i32Dr) = astrDoctos(i32Dr) & If(strCadeIdsDocConcepDef.IndexOf("," & intIdConc.ToString & ",") > -1, "*", "X")

            If intIdDocMod <> intIdDocModAnt Then

                ' On a model change the previous block is closed with the last row number, then
                ' "|model|" and the first row are added. Example: model 3 on rows 1 to 4 and model
                ' 5 on rows 5 to 7 give "|3|001004|5|005007".
                strCadeDoc = strCadeDoc & If(intIdDocModAnt <> -999, _
                     Format(i32Dr - 1, "000"), "")
                strCadeDoc = strCadeDoc & "|" & _
                    intIdDocMod.ToString & "|" & Format(i32Dr, "000")

                intIdDocModAnt = intIdDocMod

            End If

        Loop

        drSQLDataReader1.Close()

        ' Closes the last block; three digits per position keep the format fixed-width for
        ' SelectedIndexChanged.
        strCadeDoc = strCadeDoc & If(i32Dr > 0, Format(i32Dr, "000"), "")
        astrDoctos(0) = strCadeDoc

        strSQLQuery = "SELECT CIDDOCUMENTODE,CDESCRIPCION FROM dbo.admDocumentosModelo" & _
            " ORDER BY CDESCRIPCION"

        drSQLDataReader1 = Do_Execute_Reader_ConnX(strSQLQuery, Nothing)

        Do While drSQLDataReader1.Read()

            With drSQLDataReader1
                intIdDocMod = .GetInt32(0)
                strDscConc = .GetString(1)
            End With

            ' Combo items are description padded to 60 plus the model id, so Substring(60)
            ' recovers the id.
            strWrk = (strDscConc.PadRight(60)) & intIdDocMod.ToString

            cboDocModelo.Items.Add(strWrk)

            If intIdDocMod = intIdDocModDef Then : cboDocModelo.SelectedIndex = cboDocModelo.Items.Count - 1
            End If

        Loop

        drSQLDataReader1.Close()

        ' Falls back to the first model when the saved one is absent, so the checklist is always
        ' filled when models exist.
        If cboDocModelo.SelectedIndex = -1 AndAlso cboDocModelo.Items.Count > 0 Then

            cboDocModelo.SelectedIndex = 0

        End If

        Show_In_Process_Documentos(False)

        My.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Loads the current company's saved defaults. Group 1's first "/"-terminated field is the
    ''' model id; group 2's first field is the list of ticked concept ids, stored as ",id,id," for
    ''' comma-delimited searches.
    ''' </summary>
    Private Sub Fix_Some_Defaults()

        Dim intIdxPos As Short, strCadeWrk As String, intIdWrk01 As Short,
            intPos1 As Short, strCodCampo As String

        intIdDocModDef = 0 : strCadeIdsDocConcepDef = ""

        For intIdxPos = 1 To 2

            strCadeWrk = Get_Info_Defaults(strChosenCia, intIdxPos)

            intIdWrk01 = 0

            ' Only fields followed by "/" are taken; text after the last "/" is ignored.
            Do While strCadeWrk.IndexOf("/") > -1

                intPos1 = strCadeWrk.IndexOf("/")

                strCodCampo = strCadeWrk.Substring(0, intPos1).Trim
                strCadeWrk = strCadeWrk.Substring(intPos1 + 1).Trim

                intIdWrk01 = intIdWrk01 + 1

                Select Case intIdxPos

                    Case 1
                        If intIdWrk01 = 1 Then
                            intIdDocModDef = Val(strCodCampo)
                        End If

                    Case 2
                        If intIdWrk01 = 1 Then
                            ' Saved as "12,15," followed by "/", so a leading comma gives
                            ' ",12,15,"; an empty field leaves the list empty and no concept is
                            ' ticked by default.
                            strCadeIdsDocConcepDef = If(strCodCampo.Length > 0, ",", "") & strCodCampo
                        End If

                End Select

            Loop

        Next

    End Sub

    ''' <summary>
    ''' Rewrites the key file with this company's line first, followed by every other company's line
    ''' kept from the old file. Each line is passed through De_Codifi before writing and after
    ''' reading.
    ''' </summary>
    Private Sub Save_Defaults()

        Dim intAuxI As Integer, intAuxF As Integer, intPos1 As Integer,
            strCadeWrk As String, astrResults() As String, strCodCia As String,
            strWrk1 As String, strCadeSaveDefaults As String, i32Lenx As Integer

        ' Slot 0 stays unused; kept lines go from index 1, matching the write loop below.
        ReDim astrResults(0)

        ' The company prefix is upper-cased and wrapped in "//" so both Save_Defaults and
        ' Get_Info_Defaults match it only at the start of a line.
        strCodCia = "//" & strChosenCia.ToUpper & "//"

        strPathFile = System.Windows.Forms.Application.StartupPath _
                        & "\" & My.Application.Info.AssemblyName _
                        & "_Defs01.Key"

        If System.IO.File.Exists(strPathFile) Then

            Using sr As System.IO.StreamReader = System.IO.File.OpenText(strPathFile)

                Do While Not sr.EndOfStream

                    strWrk1 = sr.ReadLine.Trim

                    strWrk1 = De_Codifi(strWrk1, True)

                    intPos1 = InStr(strWrk1, strCodCia)

                    ' Lines that do not start with this company's prefix are kept; the old line
                    ' for this company is dropped and replaced.
                    If Not intPos1 = 1 Then

                        intPos1 = UBound(astrResults) + 1

                        ReDim Preserve astrResults(intPos1)

                        astrResults(intPos1) = strWrk1

                    End If

                Loop

                sr.Close()

            End Using

        End If

        Using myWriter = System.IO.File.CreateText(strPathFile)

            ' Resulting line before encoding, e.g. "//CIA//|1|5/|1||2|12,15,/|2|": each group is
            ' enclosed by its own "|n|" marker and each field ends with "/".
            strCadeSaveDefaults = strCodCia

            strCadeSaveDefaults = strCadeSaveDefaults & "|1|"
            strCadeSaveDefaults = strCadeSaveDefaults & If(cboDocModelo.SelectedIndex > -1, _
                                   cboDocModelo.SelectedItem.ToString().Substring(60) & "/", "")
            strCadeSaveDefaults = strCadeSaveDefaults & "|1|"
            strCadeSaveDefaults = strCadeSaveDefaults & "|2|"

            intAuxF = UBound(astrDoctos)

            For intAuxI = 1 To intAuxF

                strCadeWrk = astrDoctos(intAuxI).Substring(60)
                i32Lenx = strCadeWrk.Length

                ' Only concepts flagged "*" are saved; the id is the text after position 60
                ' without the last character.
                strCadeSaveDefaults = strCadeSaveDefaults & If(strCadeWrk.Substring(i32Lenx - 1) = "*", strCadeWrk.Substring(0, i32Lenx - 1) & ",", "")

            Next

            strCadeSaveDefaults = strCadeSaveDefaults & "/|2|"

            strCadeSaveDefaults = De_Codifi(strCadeSaveDefaults, False)

            myWriter.WriteLine(strCadeSaveDefaults)

            intAuxF = UBound(astrResults)

            For intAuxI = 1 To intAuxF

                strWrk1 = De_Codifi(astrResults(intAuxI), False)
                myWriter.WriteLine(strWrk1)

            Next

            myWriter.Close()

        End Using

    End Sub

    ''' <summary>
    ''' Returns the text between the first two "|n|" markers (n = shrtIndxValue) on the first line
    ''' that starts with the company prefix, or an empty string if the file, line or markers are
    ''' absent.
    ''' </summary>
    Private Function Get_Info_Defaults(ByVal strCia As String, _
                                       ByVal shrtIndxValue As Short) As String

        Dim strWrk As String, strSearch As String, intPos1 As Integer

        strPathFile = System.Windows.Forms.Application.StartupPath _
                        & "\" & My.Application.Info.AssemblyName _
                        & "_Defs01.Key"

        Get_Info_Defaults = ""

        strCia = "//" & strCia.ToUpper & "//"

        If System.IO.File.Exists(strPathFile) Then

            Using sr As System.IO.StreamReader = System.IO.File.OpenText(strPathFile)

                Do While Not sr.EndOfStream

                    strWrk = sr.ReadLine.Trim

                    strWrk = De_Codifi(strWrk, True)

                    intPos1 = InStr(strWrk, strCia)

                    If intPos1 = 1 Then

                        ' InStr is 1-based, so with a match at 1 this Substring starts right after
                        ' the prefix.
                        strWrk = strWrk.Substring(intPos1 + strCia.Length - 1)
                        strSearch = "|" & shrtIndxValue.ToString & "|"

                        intPos1 = InStr(strWrk, strSearch)

                        If intPos1 > 0 Then

                            ' Example: "|1|5/|1||2|..." becomes "5/|1||2|..."; the next InStr
                            ' finds "|1|" at 3, and Substring(0, 2) returns "5/".
                            strWrk = strWrk.Substring(intPos1 + strSearch.Length - 1)

                            intPos1 = InStr(strWrk, strSearch)

                            If intPos1 > 0 Then

                                Get_Info_Defaults = strWrk.Substring(0, intPos1 - 1)

                                Exit Do

                            End If

                        End If

                    End If

                Loop

                sr.Close()

            End Using

        End If

    End Function

    ''' <summary>
    ''' The process button is enabled only while at least one concept is ticked.
    ''' </summary>
    Private Sub Enable_Disable_DoProcess()

        Dim blnEnab As Boolean

        blnEnab = (chklstDocumentos.CheckedItems.Count > 0)

        btnDoProcess.Enabled = blnEnab

    End Sub

    Private Sub Show_Empresa()

        lblEmpresa.Text = strNameChosenCia
        lblEmpresa2.Text = strSQLInstanceName & "\" & strChosenCia

    End Sub

    ''' <summary>
    ''' Finds the selected model's block in astrDoctos(0) and rebuilds the checklist from those
    ''' entries, restoring each tick from the "*"/"X" flag. Each item stores its astrDoctos index
    ''' after the 60-character text, which ItemCheck and Create_Update_TempTables read back.
    ''' </summary>
    Private Sub cboDocModelo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDocModelo.SelectedIndexChanged

        Dim strCade As String, strCadeBusca As String, intCadeIdDoModel As Integer,
            i32Pos As Integer, i32PosIni As Integer, i32PosFin As Integer,
            blnChecked As Boolean

        ' Pipes on both sides keep model 5 from matching 15; the six digits after the match are
        ' the first and last row of the block.
        strCadeBusca = "|" & cboDocModelo.SelectedItem.ToString().Substring(60) & "|"

        chklstDocumentos.Items.Clear()

        strCade = astrDoctos(0)

        i32Pos = strCade.IndexOf(strCadeBusca)

        If i32Pos > -1 Then : intCadeIdDoModel = i32Pos + strCadeBusca.Length

            ' Example: with "|5|005007" the loop below covers astrDoctos(5) to astrDoctos(7).
            i32PosIni = CInt(strCade.Substring(intCadeIdDoModel, 3))
            i32PosFin = CInt(strCade.Substring(intCadeIdDoModel + 3, 3))

            For i32Pos = i32PosIni To i32PosFin

                strCade = astrDoctos(i32Pos)
                blnChecked = (strCade.Substring(strCade.Length - 1, 1) = "*")

                strCade = strCade.Substring(0, 60) & i32Pos.ToString
                chklstDocumentos.Items.Add(strCade)
                ' SetItemChecked raises ItemCheck, which writes the same flag back into
                ' astrDoctos.
                chklstDocumentos.SetItemChecked(chklstDocumentos.Items.Count - 1, blnChecked)

            Next

        End If

        Enable_Disable_DoProcess()
        blnItemChanged = True

    End Sub

    ''' <summary>
    ''' Ticks or clears every concept in the list; each change goes through
    ''' chklstDocumentos_ItemCheck, which updates astrDoctos.
    ''' </summary>
    Private Sub chkDocs_CheckedChanged(sender As Object, e As EventArgs) Handles chkDocs.CheckedChanged

        Dim blnToggle As Boolean, i32Dr As Integer

        blnToggle = chkDocs.Checked

        For i32Dr = 1 To chklstDocumentos.Items.Count
            chklstDocumentos.SetItemChecked(i32Dr - 1, blnToggle)
        Next

    End Sub

    ''' <summary>
    ''' Copies the new tick state into the "*"/"X" flag of the matching astrDoctos entry, so ticks
    ''' persist when switching models and are saved by Save_Defaults.
    ''' </summary>
    Private Sub chklstDocumentos_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles chklstDocumentos.ItemCheck

        ' SetItemChecked below raises ItemCheck again; detaching the handler first keeps it from
        ' re-entering itself.
        RemoveHandler chklstDocumentos.ItemCheck, AddressOf chklstDocumentos_ItemCheck

        Dim blnToggle As Boolean, strCadDoc As String, intNumDocD As Integer

        blnToggle = (e.NewValue = CheckState.Checked)
        ' CheckedItems does not yet include the change while ItemCheck runs; setting it here lets
        ' Enable_Disable_DoProcess below see the new count.
        chklstDocumentos.SetItemChecked(e.Index, blnToggle)

        strCadDoc = chklstDocumentos.Items(e.Index).ToString
        intNumDocD = strCadDoc.Substring(60)

        strCadDoc = astrDoctos(intNumDocD)
        ' Only the last character, the flag, is replaced; the description and concept id stay
        ' unchanged.
        strCadDoc = strCadDoc.Substring(0, strCadDoc.Length - 1) & If(blnToggle, "*", "X")
        astrDoctos(intNumDocD) = strCadDoc

        AddHandler chklstDocumentos.ItemCheck, AddressOf chklstDocumentos_ItemCheck

        Enable_Disable_DoProcess()
        blnItemChanged = True

    End Sub

    ''' <summary>
    ''' Keeps the range valid: a start date after the end date pulls the end date forward to the
    ''' start.
    ''' </summary>
    Private Sub dtpFecIni_ValueChanged(sender As Object, e As EventArgs) Handles dtpFecIni.ValueChanged

        Dim dtwrk As Date

        dtwrk = dtpFecIni.Value
        lblFecIniString.Text = Get_Fecha_String_From_Date(dtwrk)

        If dtpFecFin.Value < dtwrk Then

            dtpFecFin.Value = dtwrk
            lblFecFinString.Text = Get_Fecha_String_From_Date(dtwrk)

        End If

    End Sub

    ''' <summary>
    ''' The mirror rule: an end date before the start date moves the start date back to it.
    ''' </summary>
    Private Sub dtpFecFin_ValueChanged(sender As Object, e As EventArgs) Handles dtpFecFin.ValueChanged

        Dim dtwrk As Date

        dtwrk = dtpFecFin.Value
        lblFecFinString.Text = Get_Fecha_String_From_Date(dtwrk)

        If dtpFecIni.Value > dtwrk Then

            dtpFecIni.Value = dtwrk
            lblFecIniString.Text = Get_Fecha_String_From_Date(dtwrk)

        End If

    End Sub

    ''' <summary>
    ''' Switches the form between idle and busy. Busy hides the parameters and exit button; with
    ''' blnProgress it shows the progress bar, label and abort button, otherwise the wait cursor and
    ''' lblProcess with strMsg. Calls must pair a start with a stop using the same blnProgress
    ''' value.
    ''' </summary>
    Private Sub Show_In_Process_Documentos(ByVal blnStart As Boolean, _
                            Optional ByVal strMsg As String = "", _
                            Optional ByVal blnProgress As Boolean = False)

        MinimizeBox = Not blnStart
        btnExitRep101.Visible = Not blnStart

        gbxRep101.Visible = Not blnStart

        If blnProgress Then
            lblProgress.Text = ""
            prgProgress.Value = 0
            prgProgress.Visible = blnStart
            lblProgress.Visible = blnStart
            btnAbortar.Visible = blnStart
        Else
            Me.Cursor = If(blnStart, Cursors.WaitCursor, Cursors.Default)
            lblProcess.Text = strMsg
            lblProcess.Visible = blnStart
        End If

        ' Repaints at once so the status change shows before the long work that follows.
        My.Application.DoEvents()

    End Sub

End Class
