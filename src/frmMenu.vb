''' <summary>
''' Main menu window for the reporting program. On its first activation it checks the licence for
''' the configured SQL instance and the lot's expiry date, and may reopen a default company saved in
''' a key file. Toolbar buttons carry an integer Tag that Show_Form maps to a modal dialog, and the
''' menu hides off-screen while that dialog is open. State is shared through module-level globals:
''' the licence flags, the chosen company and two SqlConnection objects. Fix_Empresa_CopyRight must
''' run after any of these change so the buttons and labels match them.
''' </summary>
Public Class frmMenu

    ''' <summary>
    ''' Set only by tsbSalir_Click; while it is False, FormClosing cancels closes started by the
    ''' user.
    ''' </summary>
    Private blnExitButton As Boolean
    ''' <summary>
    ''' Activated fires every time the form regains focus, including after each dialog from
    ''' Show_Form, so this flag limits the startup work to the first activation.
    ''' </summary>
    Private blnFirstTime As Boolean
    Private frmInstanceForm As Form

    ''' <summary>
    ''' Upper bounds passed to Random.Next for the warning label's position, which are exclusive;
    ''' the Base fields are offsets added to them and are always 0 here.
    ''' </summary>
    Private intTopPosX As Integer
    Private intTopPosY As Integer
    Private intBasePosX As Integer
    Private intBasePosY As Integer
    ''' <summary>
    ''' Created only in Set_Licencia_Vencida, just before the timer is enabled, so the Tick handler
    ''' always finds it set.
    ''' </summary>
    Dim rndRandom As Random

    'Applies to "REPS COMERCIAL PREMIUM" ONLY !!!
    Sub New()
        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        strReps_Comercial_Prem_Version = "1.00"

        intTotDiasLicence = 370
        strGlobalRepsLoteCode = ""
        strGlobalCadeRepsBin = ""
        blnDateFromInternet = False
        blnVigenteLicence = False
        ' Today's date is captured once here, so every expiry comparison in this session uses the
        ' date the program started.
        dtmFecTodayLicence = Date.Today
        blnCopyRight = False
        strCopyRightCode = ""
        strLicenceGUID = ""
        strNumLoteLicence = ""
        ' MinValue placeholders until Get_Info_Reps_Lote fills them by reference.
        dtmFecCompraLicence = Date.MinValue
        dtmFecVenceLicence = Date.MinValue
        blnConectadoSQL = False
        strChosenCia = ""
        strNameChosenCia = ""
        blnBitacoMsg = False
        ' Parallel arrays: report number 101 pairs with "Documentos" by index.
        aintNumRepProc = {101}
        astrDscRepProc = {"Documentos"}
    End Sub

    Private Sub frmMenu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.blnExitButton = False
        Me.blnFirstTime = True
    End Sub


    Private Sub frmMenu_Activated(sender As Object, e As EventArgs) Handles Me.Activated

        If Me.blnFirstTime Then
            Me.blnFirstTime = False
            Me.Text = Application.ProductName & Space(2) & strReps_Comercial_Prem_Version & Space(2) & "(" & Application.ProductVersion & ")"
            ' Buttons stay disabled while parameters, licence and connection load. They are
            ' re-enabled at the end, and Fix_Empresa_CopyRight then disables tsbEmpresa or
            ' tsbReportes again as needed, so that order matters.
            Me.Enable_Disable_Menu(False)

            Get_Inf_Pars()

            ' Check_CopyRight returns False at once when no instance name is set, which leaves the
            ' program shown as not activated.
            blnCopyRight = Me.Check_CopyRight(strCopyRightCode)

            If blnCopyRight Then
                ' AndAlso compares the expiry only when Get_Info_Reps_Lote returns True. The test
                ' is strictly greater, so with expiry on the 10th and today the 10th the licence
                ' is not current and the warning appears.
                blnVigenteLicence = (Get_Info_Reps_Lote(strGlobalRepsLoteCode, strGlobalCadeRepsBin, strNumLoteLicence, dtmFecCompraLicence, dtmFecVenceLicence) AndAlso dtmFecVenceLicence > dtmFecTodayLicence)
                ' A default company is reopened only while the licence is current.
                If blnVigenteLicence Then Me.Abrir_Empresa_Default()
            End If

            Me.Enable_Disable_Menu(True)
            Me.Fix_Empresa_CopyRight()
        End If

        ' Runs on every activation, not only the first.
        Load_Show_Logo(pbxLogo, "", Nothing)
    End Sub

    Private Sub frmMenu_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only user-initiated closes are blocked; other close reasons such as Windows shutdown
        ' pass through.
        If e.CloseReason = CloseReason.UserClosing AndAlso Not Me.blnExitButton Then
            e.Cancel = True
        End If
    End Sub

    Private Sub tsbSalir_Click(sender As Object, e As EventArgs) Handles tsbSalir.Click
        DesConectarDatabase()
        ' Set before Close so FormClosing lets this close through.
        Me.blnExitButton = True
        Me.Close()
    End Sub

    Private Sub ToolStripButton_Click(sender As Object, e As EventArgs) Handles tsbReportes.Click, tsbConfigurar.Click, tsbEmpresa.Click, tsbAbout.Click
        ' Each button's Tag must hold an integer, because CInt throws on a non-numeric value.
        Dim intOption As Integer = CInt(CType(sender, ToolStripButton).Tag)
        Me.Show_Form(intOption)
    End Sub
    Private Sub Enable_Disable_Menu(blnOnOff As Boolean)
        For Each tsbButton As ToolStripButton In tlsMenu.Items.OfType(Of ToolStripButton)()
            tsbButton.Enabled = blnOnOff
        Next
    End Sub

    Private Sub Show_Form(ByVal intOption As Integer)
        ' 1 opens parameters, 2 company selection, 3 reports and 5 about.
        Select Case intOption
            Case 1
                Me.frmInstanceForm = New frmParametros()
                blnParsChanged = False
            Case 2
                Me.frmInstanceForm = New frmChooseCia
            Case 3
                Me.frmInstanceForm = New frmReps
            Case 5
                Me.frmInstanceForm = New frmAbout
        End Select

        ' Indexes 1 to 4 hold Left, Top, Height and Width; only Left and Top are restored below.
        aintMenu_LTHW(1) = Me.Left
        aintMenu_LTHW(2) = Me.Top
        aintMenu_LTHW(3) = Me.Height
        aintMenu_LTHW(4) = Me.Width

        ' Puts the menu 200 pixels below the bottom of the working area, out of sight while the
        ' modal dialog runs.
        Me.Top = Screen.PrimaryScreen.WorkingArea.Height + 200
        Me.frmInstanceForm.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        Me.frmInstanceForm.Dispose()

        Me.Left = aintMenu_LTHW(1)
        Me.Top = aintMenu_LTHW(2)

        ' blnParsChanged was reset to False before frmParametros opened, so it is True only if
        ' that dialog changed it during this call.
        If intOption = 1 AndAlso blnParsChanged Then
            DesConectarDatabase()

            strPathFile = Application.StartupPath & "\" & My.Application.Info.AssemblyName & "_DefCia.Key"
            ' Removing the default-company key stops the next start from reopening a company
            ' chosen under the old parameters; File.Delete does not throw when the file is absent.
            IO.File.Delete(strPathFile)
            blnCopyRight = Me.Check_CopyRight(strCopyRightCode)

            If blnCopyRight Then
                ' If the check fails, blnVigenteLicence keeps its old value, but
                ' Fix_Empresa_CopyRight and Set_Licencia_Vencida both test blnCopyRight first.
                blnVigenteLicence = (Get_Info_Reps_Lote(strGlobalRepsLoteCode, strGlobalCadeRepsBin, strNumLoteLicence, dtmFecCompraLicence, dtmFecVenceLicence) AndAlso dtmFecVenceLicence > dtmFecTodayLicence)
            End If
        End If

        ' Only the parameters and company dialogs refresh the buttons and labels.
        If intOption < 3 Then Me.Fix_Empresa_CopyRight()

        Application.DoEvents()  'Para que se despliegue completo el Menu
    End Sub

    Private Sub Fix_Empresa_CopyRight()
        ' Choosing a company needs an activated and current licence; reports need only a chosen
        ' company.
        Me.tsbEmpresa.Enabled = (blnCopyRight AndAlso blnVigenteLicence)
        Me.tsbReportes.Enabled = (strChosenCia.Length > 0)
        Me.lblEmpresa2.Text = ""

        If Not blnCopyRight Then
            Me.lblEmpresa.ForeColor = Color.Red
            Me.lblEmpresa.Text = "<" & Application.ProductName & "> NO Activado"

        ElseIf strChosenCia.Length = 0 Then
            Me.lblEmpresa.ForeColor = Color.SteelBlue
            Me.lblEmpresa.Text = "* Seleccione Empresa *"
            Me.lblEmpresa2.Text = strSQLInstanceName.ToLower

        Else
            Me.lblEmpresa.ForeColor = Color.FromArgb(0, 0, 192)
            Me.lblEmpresa.Text = strNameChosenCia
            Me.lblEmpresa2.Text = strSQLInstanceName & "\" & strChosenCia

        End If

        ' Called last so the expiry warning follows the flags just applied.
        Me.Set_Licencia_Vencida()

    End Sub

    Private Sub Set_Licencia_Vencida()

        ' Cleared first so the warning stops once the licence becomes current or not activated.
        Me.lblLicVencida.Visible = False
        Me.tmrLicVencida.Enabled = False

        If blnCopyRight AndAlso Not blnVigenteLicence Then
            ' With an 800x600 form and a 200x30 label, X falls in 0 to 599 and Y in 0 to 509
            ' because of the extra 60-pixel margin. Random.Next raises an error if either bound is
            ' below 0.
            Me.intTopPosX = Me.Size.Width - Me.lblLicVencida.Size.Width
            Me.intBasePosX = 0
            Me.intTopPosY = Me.Size.Height - Me.lblLicVencida.Size.Height - 60
            Me.intBasePosY = 0

            Me.lblLicVencida.Visible = True
            Me.tmrLicVencida.Enabled = True
            Me.rndRandom = New Random
        End If

    End Sub

    Private Sub tmrLicVencida_Tick(sender As Object, e As EventArgs) Handles tmrLicVencida.Tick
        Me.lblLicVencida.Location = New Point(Me.intBasePosX + Me.rndRandom.Next(0, Me.intTopPosX), Me.intBasePosY + Me.rndRandom.Next(0, Me.intTopPosY))
    End Sub

    Private Sub Abrir_Empresa_Default()
        Dim strLine As String
        Dim strMsg As String
        Dim intPos1 As Integer
        Dim strDBStartLog As String
        Dim strNomCia As String
        Dim blnError As Boolean

        strPathFile = Application.StartupPath & "\" & My.Application.Info.AssemblyName & "_DefCia.Key"
        If Not IO.File.Exists(strPathFile) Then Exit Sub

        strLine = ""

        Using srCIAKey As IO.StreamReader = IO.File.OpenText(strPathFile)
            ' Only the first line is read; an empty file leaves strLine empty and no company is
            ' opened.
            If Not srCIAKey.EndOfStream Then
                strLine = srCIAKey.ReadLine
                strLine = De_Codifi(strLine, True)
            End If
            srCIAKey.Close()
        End Using

        ' InStr is 1-based. For "DB1/Acme", intPos1 is 4, Substring(0, 3) gives "DB1" and
        ' Substring(4) gives "Acme". Only the first slash splits the line, so the name may contain
        ' more slashes.
        intPos1 = InStr(strLine, "/")
        strDBStartLog = ""
        strNomCia = ""

        If intPos1 > 0 Then
            strDBStartLog = strLine.Substring(0, intPos1 - 1)
            strNomCia = strLine.Substring(intPos1)
        End If

        ' A line such as "/Acme" or "DB1/" opens nothing and leaves the key file in place.
        If strDBStartLog.Length > 0 AndAlso strNomCia.Length > 0 Then
            ConectarDatabase_Menu()
            If blnConectadoSQL Then
                strMsg = "Abriendo Empresa (Predeterminada): " & strNomCia
                Me.Show_In_Process_Menu(True, strMsg)
                blnError = False
                Try
                    ' Both connections are switched to the same database so they stay in step.
                    cnnSQLConnection1.ChangeDatabase(strDBStartLog)
                    cnnSQLConnection2.ChangeDatabase(strDBStartLog)
                Catch ex As Exception
                    strMsg = Space(5) & "ERROR al Intentar Abrir la Empresa" & vbNewLine & vbNewLine &
                             Space(10) & strDBStartLog & vbNewLine & vbNewLine &
                             Space(5) & "Instancia: " & strSQLInstanceName & vbNewLine & vbNewLine &
                             Space(10) & ex.Message
                    blnError = True
                End Try
                Me.Show_In_Process_Menu(False)

                If Not blnError Then
                    strChosenCia = strDBStartLog
                    strNameChosenCia = strNomCia
                Else
                    ' On failure the key file is deleted so the next start does not retry the same
                    ' default.
                    DesConectarDatabase()
                    IO.File.Delete(strPathFile)
                    ' The menu is hidden while the message box is shown and restored afterwards.
                    Me.Enable_Disable_For_Errors_Menu(False)
                    Show_Msg_Or_Error(Me, strMsg, "", True)
                    Me.Enable_Disable_For_Errors_Menu(True)
                End If
            Else
                ' ConectarDatabase_Menu has already shown its own error, so here the key file is
                ' only deleted.
                IO.File.Delete(strPathFile)
            End If
        End If

    End Sub

    Private Sub ConectarDatabase_Menu()
        Dim strMensaje As String
        Dim strConnectionT As String
        Dim blnError As Boolean

        ' Existing connections are dropped before the shared references are replaced.
        DesConectarDatabase()

        ' The same variable first holds the progress text and then the connection string.
        strConnectionT = "CONECTANDO" & vbNewLine & vbNewLine &
                        "Instancia: " & strSQLInstanceName & vbNewLine &
                        "Database: master"
        Me.Show_In_Process_Menu(True, strConnectionT)

        'Now connects to the given Instance
        strConnectionT = "Server=" & strSQLInstanceName & "; Database=master" &
                            "; User ID=" & strSQLInstanceUser &
                            "; Password=" & strSQLInstancePW &
                            "; Connection Timeout=40"

        cnnSQLConnection1 = New SqlClient.SqlConnection(strConnectionT)

        blnError = False
        strMensaje = ""
        cnnSQLConnection2 = New SqlClient.SqlConnection(strConnectionT)
        ' If the first Open fails, the second is never tried; either way blnConectadoSQL ends up
        ' False.
        Try
            cnnSQLConnection1.Open()
            cnnSQLConnection2.Open()
        Catch ex As Exception
            strMensaje = Space(5) & "ERROR Al Intentar Conexión con Instancia" & vbNewLine & vbNewLine &
                            Space(10) & strSQLInstanceName & vbNewLine & vbNewLine &
                            Space(10) & ex.Message
            blnError = True
        End Try
        blnConectadoSQL = Not blnError

        Me.Show_In_Process_Menu(False)

        If blnError Then
            Me.Enable_Disable_For_Errors_Menu(False)
            Show_Msg_Or_Error(Me, strMensaje, "", True)
            Me.Enable_Disable_For_Errors_Menu(True)
        End If

    End Sub

    Private Sub Show_In_Process_Menu(blnStart As Boolean, Optional strMsg As String = "")
        ' Busy mode shows a wait cursor, disables minimising and swaps the toolbar and company
        ' panel for the progress label.
        Me.Cursor = If(blnStart, Cursors.WaitCursor, Cursors.Default)
        Me.MinimizeBox = Not blnStart

        tlsMenu.Visible = Not blnStart
        panEmpresa.Visible = Not blnStart

        lblProcess.Text = strMsg
        Me.lblProcess.Visible = blnStart
        ' DoEvents lets the message paint before the blocking work that follows.
        My.Application.DoEvents()
    End Sub

    Private Sub Enable_Disable_For_Errors_Menu(blnON As Boolean)
        tlsMenu.Visible = blnON
        panEmpresa.Visible = blnON
    End Sub

    ''' <summary>
    ''' Returns True only when all three licence parts are non-empty and the computed code matches
    ''' the compare part; strCRC and strGlobalRepsLoteCode change only on a match. blnError holds
    ''' the returned value.
    ''' </summary>
    Private Function Check_CopyRight(ByRef strCRC As String) As Boolean
        Dim strNextPartCR As String
        Dim strComparePartCR As String
        Dim blnError As Boolean = False
        Dim blnNoInstance As Boolean

        blnNoInstance = (strSQLInstanceName.Length = 0)
        If blnNoInstance Then Return blnError

        Me.Show_In_Process_Menu(True, "Buscando Licencia <" & Application.ProductName & ">")

        strLicenceGUID = ""
        strNextPartCR = ""
        strComparePartCR = ""

        Dim strErrorMsg As String
        Dim blnFalsoErrorNecesarioLicence As Boolean = False
        strErrorMsg = ""

        '=================================================================================================
        Call Get_Licence_Instance(strLicenceGUID, strNextPartCR, strComparePartCR,
                                blnFalsoErrorNecesarioLicence, strErrorMsg)
        '=================================================================================================

        Me.Show_In_Process_Menu(False)

        ' When Get_Licence_Instance sets this flag, its message is shown and False is returned.
        If Not blnFalsoErrorNecesarioLicence Then
            blnError = (strLicenceGUID.Length > 0 AndAlso strNextPartCR.Length > 0 AndAlso strComparePartCR.Length > 0)

            If blnError Then
                Dim strBorrar As String
                Dim strBorrar2 As String

                ' Two-stage derivation: a code from the GUID, then one from that result and the
                ' next part, which is compared case-sensitively with the compare part.
                strBorrar = Get_CopyRight_Code(strLicenceGUID, strLicenceGUID, 5, False)
                strBorrar2 = Get_CopyRight_Code(strBorrar, strNextPartCR, 10, True)
                blnError = (String.Compare(strBorrar2, strComparePartCR) = 0)

                If blnError Then
                    ' Get_Info_Reps_Lote reads this lot code afterwards.
                    strGlobalRepsLoteCode = strNextPartCR
                    strCRC = strBorrar & strNextPartCR & strComparePartCR
                End If
            End If
        Else
            Me.Enable_Disable_For_Errors_Menu(False)
            Show_Msg_Or_Error(Me, strErrorMsg, "", True)
            Me.Enable_Disable_For_Errors_Menu(True)
        End If

        Return blnError
    End Function

End Class
