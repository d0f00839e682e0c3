' Provides a settings form for the SQL Server connection (instance, user, password, timeout), a
' logo image path and licence activation for the chosen instance. Connection work runs on the UI
' thread: each action opens its own SqlConnection from the typed values, brackets the blocking
' call with Show_In_Process_Parametros, and on failure hides the main panel while
' Show_Msg_Or_Error displays the message. Saved values go to program-wide variables such as
' strSQLInstanceName, strPathFile and blnCopyRight, and to a settings file written by
' Save_Parametros. A licence code is checked against Get_CopyRight_Code, then stored as encoded
' rows in an msdb table that Check_For_Activated_Licence reads back and checks again. The Enabled
' state of btnSavePars serves as the unsaved-changes flag, and lstInstance.Tag tells whether the
' shared list shows instances ("1") or databases ("2").
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports System.Threading

Public Class frmParametros

    ''' <summary>
    ''' Set only by the Exit button, so FormClosing can tell a close through that button from any
    ''' other user close.
    ''' </summary>
    Dim blnExitButton As Boolean
    ''' <summary>
    ''' Activated fires each time the form regains focus; this flag limits the setup in
    ''' frmParametros_Activated to the first activation.
    ''' </summary>
    Dim blnFirstTime As Boolean

    Private Sub frmParametros_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        blnExitButton = False
        blnFirstTime = True

    End Sub

    Private Sub frmParametros_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated

        ' Show_Licence must run before Set_Licencia_Vencida, because the latter reads the size of
        ' lstvLicence, which Show_Licence can make visible and grow the form around.
        If blnFirstTime Then
            blnFirstTime = False

            Set_Pos_Form(aintMenu_LTHW, Me, True, False)

            Set_Show_Some_InitialValues()

            Show_Licence()
            Set_Licencia_Vencida()

            ' Filling the text boxes raises their TextChanged handlers, which enable Save; turning
            ' it off here makes the form open with no pending changes.
            btnSavePars.Enabled = False

        End If

    End Sub

    Private Sub frmParametros_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' Only user closes are filtered. A close not started through the Exit button, such as the
        ' title-bar close, is always cancelled below.
        If e.CloseReason = CloseReason.UserClosing Then

            If blnExitButton Then

                ' btnSavePars stays enabled while edits are unsaved, so it works as the dirty flag
                ' here.
                If btnSavePars.Enabled Then

                    Dim strMsg As String
                    Dim strTitle As String
                    Dim intMsgBoxResult As Integer

                    strMsg = "¿ Salir Sin Guardar Cambios ?"
                    strTitle = "Hay Cambios Sin Guardar"
                    intMsgBoxResult = MessageBox.Show(strMsg, strTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

                    ' The answer is compared as an Integer; vbNo and DialogResult.No share the
                    ' value 7. Answering No also clears blnExitButton, so a later close must again
                    ' go through the Exit button.
                    If intMsgBoxResult = vbNo Then
                        blnExitButton = False
                        e.Cancel = True
                    End If

                End If

            Else
                e.Cancel = True
            End If

        End If

    End Sub

    Private Sub btnExitPars_Click(sender As Object, e As EventArgs) Handles btnExitPars.Click

        ' Stores the form's current left and top in positions 1 and 2 of the array that
        ' Set_Pos_Form receives at first activation.
        aintMenu_LTHW(1) = Left
        aintMenu_LTHW(2) = Top
        blnExitButton = True
        Me.Close()

    End Sub

    Private Sub Set_Show_Some_InitialValues()

        pbxOKDateFromInternet.Visible = blnDateFromInternet
        txtSQLInstance.Text = strSQLInstanceName
        txtSQLUser.Text = strSQLInstanceUser
        txtSQLPassword.Text = strSQLInstancePW
        txtTimeout.Text = intSQLServerTimeout.ToString

        txtLogo.Text = strFileNameLogo
        ' Called without error checking, so a missing logo on first display only changes the flags
        ' and preview, and passes Nothing to Load_Show_Logo.
        Set_Status_Logo()

    End Sub

    Private Sub btnFindInstance_Click(sender As Object, e As EventArgs) Handles btnFindInstance.Click

        Show_In_Process_Parametros(True, "Buscando Instancias SQL SERVER")

        Dim intPos, intMaxRows, intPosParen As Integer
        Dim strServerName, strInstanceName, strTypedInstance, strListaAux, strMinorVersion As String
        ' Lookup table of known releases. Entries end with a backslash, and each entry is a
        ' release name, an underscore, then version/servicepack/ pairs, where a blank service pack
        ' means the base release. The final "????" entry has no versions and catches anything
        ' unmatched.
        Dim strListaNombreVersiones As String = "2017_14.0.1000.169/ /" & "\" &
                                                "2016_13.0.1601.5/ /13.0.4001.0/1/13.1.4001.0/1/13.0.5026.0/2/13.2.5026.0/2/" & "\" &
                                                "2014_12.0.2000.8/ /12.0.4100.1/1/12.1.4100.1/1/12.0.5000.0/2/12.2.5000.0/2/12.0.6024.0/3/12.3.6024.0/3/" & "\" &
                                                "2012_11.0.2100.60/ /11.0.3000.0/1/11.1.3000.0/1/11.0.5058.0/2/11.2.5058.0/2/11.0.6020.0/3/11.3.6020.0/3/11.0.7001.0/4/11.4.7001.0/4/" & "\" &
                                                "2008 R2_10.50.1600.1/ /10.50.2500.0/1/10.51.2500.0/1/10.50.4000.0/2/10.52.4000.0/2/10.50.6000.34/3/10.53.6000.34/3/" & "\" &
                                                "2008_10.0.1600.22/ /10.0.2531.0/1/10.1.2531.0/1/10.0.4000.0/2/10.2.4000.0/2/10.0.5500.0/3/10.3.5500.0/3/10.0.6000.29/4/10.4.6000.29/4/" & "\" &
                                                "2005_9.00.1399.06/ /9.00.2047.00/1/9.00.3042.00/2/9.00.4035.00/3/9.00.5000.00/4/" & "\" &
                                                "2000_8.00.0194/ /8.00.0384.00/1/8.00.0532.00/2/8.00.0760.00/3/8.00.2039.00/4/" & "\" &
                                                "????_/ /" & "\"
        Dim strEntry, strReleaseName, strServicePack As String

        ' Get the data sources.
        Dim instance As SqlDataSourceEnumerator = SqlDataSourceEnumerator.Instance
        ' GetDataSources broadcasts on the network and blocks until replies stop. Its rows carry
        ' the server name in column 0, the instance name in column 1 and the version in column 3.
        Dim table As DataTable = instance.GetDataSources()
        lstInstance.Items.Clear()

        ' Display the contents of the table.
        For Each row As DataRow In table.Rows

            strServerName = row(0).ToString
            strInstanceName = row(1).ToString
            If strServerName.Length > 0 Then

                strMinorVersion = row(3).ToString
                ' An empty version becomes "****", which matches no entry, so such a server is
                ' shown as "(????_****)".
                strMinorVersion = If(strMinorVersion.Length = 0, "****", strMinorVersion)

                strListaAux = strListaNombreVersiones
                strReleaseName = ""
                strServicePack = ""
                ' Walks the entries in order. A match on the version string sets the service pack
                ' and empties strListaAux to stop the loop. Without a match, the loop ends on the
                ' last entry, leaving strReleaseName as "????".
                Do While strListaAux.Length > 0
                    intPos = InStr(strListaAux, "\")
                    strEntry = strListaAux.Substring(0, intPos - 1)
                    strListaAux = strListaAux.Substring(intPos)

                    intPos = InStr(strEntry, "_")
                    strReleaseName = strEntry.Substring(0, intPos - 1)
                    strEntry = strEntry.Substring(intPos)

                    ' Example for version "13.0.4001.0": the 2016 entry contains it, the text from
                    ' the match is "13.0.4001.0/1/...", the first "/" is at position 12, and
                    ' Substring(12, 1) gives "1", so the label becomes "(2016 SP1)".
                    intPos = InStr(strEntry, strMinorVersion)
                    If intPos > 0 Then
                        strEntry = strEntry.Substring(intPos - 1)
                        intPos = InStr(strEntry, "/")
                        If intPos > 0 Then
                            ' For a base-release match the character after the slash is a space,
                            ' which Trim turns into "", so no " SP" suffix is added.
                            strServicePack = Trim(strEntry.Substring(intPos, 1))
                            strListaAux = ""
                        End If
                    End If

                Loop

                strReleaseName += If(strReleaseName = "????", "_" & strMinorVersion, "")
                strReleaseName = Space(5) & "(" & strReleaseName & If(strServicePack.Length > 0, " SP" & strServicePack, "") & ")"

                ' The display text is SERVER\INSTANCE in upper case, followed by five spaces and
                ' the release in parentheses. Later code recovers the name by cutting at the first
                ' "(" and trimming.
                lstInstance.Items.Add((strServerName & If(strInstanceName.Length > 0, "\" & strInstanceName, "")).ToUpper & strReleaseName)

            End If

        Next

        Show_In_Process_Parametros(False)

        gbxParametros.Visible = False
        btnSavePars.Visible = False
        btnExitPars.Visible = False
        gbxSelectInstance.Visible = True
        gbxSelectInstance.Text = "Seleccione Instancia  (SQL Server)"
        btnSelectInstanceOK.Visible = True
        btnSelectInstanceOK.Enabled = False
        ' Tag "1" marks the list as an instance picker, so a double click or OK copies the choice
        ' back. btnTestConnect sets "2" for a read-only database list.
        lstInstance.Tag = "1"

        lstInstance.SelectedIndex = -1
        intMaxRows = lstInstance.Items.Count
        strTypedInstance = (txtSQLInstance.Text.Trim).ToUpper
        ' Preselects the row whose name, without the release suffix, equals the typed instance in
        ' upper case. Setting intPos to intMaxRows ends the loop after the first match.
        For intPos = 1 To intMaxRows
            strEntry = CStr(lstInstance.Items.Item(intPos - 1))
            intPosParen = InStr(strEntry, "(")
            If intPosParen > 0 Then
                strEntry = strEntry.Substring(0, intPosParen - 1).Trim
            End If
            If strEntry = strTypedInstance Then
                lstInstance.SelectedIndex = intPos - 1
                intPos = intMaxRows
            End If
        Next

    End Sub

    Private Sub lstInstance_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstInstance.SelectedIndexChanged

        ' OK is enabled only while a row is selected. Setting SelectedIndex to -1 in
        ' btnFindInstance_Click also lands here and disables it.
        btnSelectInstanceOK.Enabled = (lstInstance.SelectedIndex >= 0)

    End Sub

    ''' <summary>
    ''' Serves both the list double click and the OK button. The Tag check ignores double clicks on
    ''' the database list that btnTestConnect fills.
    ''' </summary>
    Private Sub lstInstance_DoubleClick(sender As Object, e As EventArgs) Handles lstInstance.DoubleClick, btnSelectInstanceOK.Click

        If lstInstance.Tag = "1" Then
            If lstInstance.SelectedIndex >= 0 Then
                Dim intPos As Integer
                Dim strInstanceName As String
                strInstanceName = lstInstance.SelectedItem.ToString
                intPos = InStr(strInstanceName, "(")
                If intPos > 0 Then
                    strInstanceName = strInstanceName.Substring(0, intPos - 1).Trim
                End If
                ' Changing the text raises Info_Instance_Changed, which marks the parameters as
                ' unsaved and clears the shown licence GUID.
                txtSQLInstance.Text = strInstanceName
                gbxSelectInstance.Visible = False
                gbxParametros.Visible = True
                btnSavePars.Visible = True
                btnExitPars.Visible = True
                txtSQLInstance.Focus()
            End If
        End If

    End Sub

    Private Sub btnSelectInstanceCancel_Click(sender As Object, e As EventArgs) Handles btnSelectInstanceCancel.Click
        ' Leaves txtSQLInstance unchanged and only restores the normal view.
        gbxSelectInstance.Visible = False
        gbxParametros.Visible = True
        btnSavePars.Visible = True
        btnExitPars.Visible = True
        txtSQLInstance.Focus()

    End Sub

    Private Sub btnTestConnect_Click(sender As Object, e As EventArgs) Handles btnTestConnect.Click

        Dim strInstance, strUser, strPw, strSpaces, strMsg As String
        strInstance = txtSQLInstance.Text.Trim
        strUser = txtSQLUser.Text.Trim
        strPw = txtSQLPassword.Text.Trim
        strSpaces = Space(20)
        ' The progress message shows one asterisk per password character, never the password
        ' itself.
        strMsg = "CONECTANDO" & vbCrLf &
                 vbCrLf &
                 "Instancia: " & strInstance & vbCrLf &
                 "user: " & strUser & strSpaces &
                 "pw: " & StrDup(strPw.Length, "*")
        Show_In_Process_Parametros(True, strMsg)

        'Try connect...
        lstInstance.Items.Clear()
        Dim strConnX As String
        ' Uses SQL Server authentication against master with a 40-second connect timeout,
        ' independent of the timeout setting on this form.
        strConnX = "Server=" & strInstance & "; Database=master; " &
                   "User ID=" & strUser & "; Password=" & strPw &
                   "; Connection Timeout=40"
        Dim cnnX_SQL As SqlConnection
        cnnX_SQL = New SqlConnection(strConnX)
        Dim blnError As Boolean = False
        Dim strSQLStatement As String
        Dim rdrX_SQL As SqlClient.SqlDataReader
        Try
            cnnX_SQL.Open()
        Catch ex As Exception
            strMsg = Space(5) & "ERROR Al Intentar Conexión con Instancia" & vbCrLf &
                     vbCrLf &
                     Space(10) & strInstance & vbCrLf &
                     vbCrLf &
                     Space(10) & ex.Message
            blnError = True
        End Try
        If Not blnError Then
            ' database_id values 1 to 4 are the SQL Server system databases, so only user
            ' databases are listed.
            strSQLStatement = "SELECT name FROM sys.databases WHERE (database_id>4)"
            rdrX_SQL = Do_Execute_Reader_ConnX(strSQLStatement, cnnX_SQL)
            Do While rdrX_SQL.Read
                lstInstance.Items.Add(rdrX_SQL.GetString(0))
            Loop
            rdrX_SQL.Close()
            cnnX_SQL.Close()
        End If
        Show_In_Process_Parametros(False)
        If Not blnError Then
            gbxParametros.Visible = False
            btnSavePars.Visible = False
            btnExitPars.Visible = False
            gbxSelectInstance.Visible = True
            gbxSelectInstance.Text = "Bases de Datos  (" & strInstance & ")"
            btnSelectInstanceOK.Visible = False
            ' Tag "2" makes the list read-only. btnSelectInstanceOK is hidden and the double-click
            ' handler ignores this mode, so only Cancel returns to the parameters.
            lstInstance.Tag = "2"
            lstInstance.SelectedIndex = -1
        Else
            ' The main panel is hidden while the message box shows and restored afterwards, so the
            ' message does not sit over the live controls.
            Enable_Disable_For_Errors_Parametros(False)
            Show_Msg_Or_Error(Me, strMsg, "", True)
            Enable_Disable_For_Errors_Parametros(True)
            btnTestConnect.Focus()
        End If

    End Sub

    Private Sub btnRefreshInstanceLic_Click(sender As Object, e As EventArgs) Handles btnRefreshInstanceLic.Click

        Dim strInstance, strUser, strPw, strSpaces, strMsg As String
        strInstance = txtSQLInstance.Text.Trim
        strUser = txtSQLUser.Text.Trim
        strPw = txtSQLPassword.Text.Trim
        strSpaces = Space(20)
        strMsg = "CONECTANDO" & vbCrLf &
                 vbCrLf &
                 "Instancia: " & strInstance & vbCrLf &
                 "user: " & strUser & strSpaces &
                 "pw: " & StrDup(strPw.Length, "*")
        Show_In_Process_Parametros(True, strMsg)

        'Reset View
        txtSQLInstanceLic.Text = ""
        txtGUIDLic.Text = ""
        Dim blnOK As Boolean
        Dim strGUID, strCRC, strCRC2 As String
        strGUID = ""
        txtCopyRightCode.Text = ""
        panActivarLic.Visible = False
        btnActivarLic.Visible = False
        pbxFlagGreenLic.Visible = False
        pbxFlagRedLic.Visible = False
        pbxLicenceSaved.Visible = False

        'Try connect...
        Dim strConnX As String
        strConnX = "Server=" & strInstance & "; Database=master; " &
                   "User ID=" & strUser & "; Password=" & strPw &
                   "; Connection Timeout=40"
        Dim cnnX_SQL As SqlConnection
        cnnX_SQL = New SqlConnection(strConnX)
        Dim blnError As Boolean = False
        Try
            cnnX_SQL.Open()
        Catch ex As Exception
            strMsg = Space(5) & "ERROR Al Intentar Conexión con Instancia" & vbCrLf &
                     vbCrLf &
                     Space(10) & strInstance & vbCrLf &
                     vbCrLf &
                     Space(10) & ex.Message
            blnError = True
        End Try

        ' The busy state ends before the success branch, so the GUID and activation queries below
        ' run without the wait cursor.
        Show_In_Process_Parametros(False)

        If Not blnError Then
            'Get GUID for Instance
            strGUID = Get_Licence_GUID(cnnX_SQL)
            txtSQLInstanceLic.Text = strInstance
            txtGUIDLic.Text = strGUID
            ' The activation panel appears even when no stored licence is found, so a new code can
            ' be typed.
            panActivarLic.Visible = True

            'Look For Activation
            blnOK = False
            strCRC = ""
            strCRC2 = ""
            Check_For_Activated_Licence(blnOK, strGUID, strCRC, strCRC2, cnnX_SQL)
            cnnX_SQL.Close()

            'Set View
            If blnOK Then
                ' Runs only when the stored code passes both checks. Otherwise the form keeps its
                ' current licence state.
                Set_Show_Current_Licence(strGUID, strCRC, strCRC2)
            End If
        Else 'There was Error
            Enable_Disable_For_Errors_Parametros(False)
            Show_Msg_Or_Error(Me, strMsg, "", True)
            Enable_Disable_For_Errors_Parametros(True)
            btnRefreshInstanceLic.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds a stored licence from msdb and reports in blnOK whether it passes the same two
    ''' checks that btnActivarLic_Click applies to a typed code. On success, strCRC gets the full
    ''' code and strCRC2 its Y...Z middle part.
    ''' </summary>
    Private Sub Check_For_Activated_Licence(ByRef blnOK As Boolean, ByRef strGUID As String, ByRef strCRC As String, ByRef strCRC2 As String, ByRef cnnX_SQL As SqlClient.SqlConnection)
        'Error handling by calling function
        Dim base As Integer
        Dim strSQLStatement, strCRC_fromNum, strCRC_Base, strCode As String
        Dim rdrX_SQL As SqlClient.SqlDataReader
        Dim intNum, intDbms_id_map As Integer
        Dim chrX As Char

        ' If the storage table does not exist, blnOK is False and no other ByRef value is changed.
        blnOK = Exist_Schema_Table_Field("dbo", "MSdmbs_datatype_primary_prmmapping", "", cnnX_SQL, "msdb")
        If blnOK Then
            ' base is the offset Save_Licence_Instance added to each character code. It is derived
            ' from the same GUID, so a GUID change makes the decoded text differ.
            base = Get_Base_From_Cadena(strGUID)
            strCRC2 = ""
            strCRC_Base = ""
            ' Rows written with dbms_id_map 1 hold the middle part and rows with 2 hold the
            ' suffix. Ordering by datatype_id restores the character order, since the save writes
            ' consecutive ids.
            strSQLStatement = "SELECT datatype_id_map,dbms_id_map FROM msdb.dbo.MSdmbs_datatype_primary_prmmapping WHERE dbms_id_map IN(1,2) ORDER BY datatype_id"
            rdrX_SQL = Do_Execute_Reader_ConnX(strSQLStatement, cnnX_SQL)
            Do While rdrX_SQL.Read
                intNum = rdrX_SQL.GetInt32(0)
                intDbms_id_map = rdrX_SQL.GetInt32(1)
                intNum = intNum - base
                ' Example with base 100: a row (165, 1) gives 65 and appends Chr(65) to strCRC2.
                ' Values outside 0 to 255 after subtracting base are skipped, so they add no
                ' character.
                If intNum >= 0 AndAlso intNum <= 255 Then
                    strCRC2 &= If(intDbms_id_map = 1, CStr(Chr(intNum)), "")
                    strCRC_Base &= If(intDbms_id_map = 2, CStr(Chr(intNum)), "")
                End If
            Loop
            rdrX_SQL.Close()
            blnOK = (strGUID.Length > 0 AndAlso strCRC2.Length > 0 AndAlso strCRC_Base.Length > 0)
            If blnOK Then
                ' Same derivation as btnActivarLic_Click: the prefix comes from the GUID alone,
                ' and the suffix must equal the code derived from that prefix and the stored
                ' middle part.
                strCRC_fromNum = Get_CopyRight_Code(strGUID, strGUID, 5, False)
                strCode = Get_CopyRight_Code(strCRC_fromNum, strCRC2, 10, True)
                blnOK = (String.Compare(strCode, strCRC_Base) = 0)
                If blnOK Then
                    ' Rebuilt in the layout the user types: prefix, then the Y...Z part, then the
                    ' suffix.
                    strCRC = strCRC_fromNum & strCRC2 & strCRC_Base
                End If
            End If
        End If

    End Sub

    Private Sub Info_Instance_Changed(sender As Object, e As EventArgs) Handles txtSQLInstance.TextChanged,
                                                                                txtSQLUser.TextChanged,
                                                                                txtSQLPassword.TextChanged

        btnSavePars.Enabled = True
        ' Both connection actions need all three values non-empty. And evaluates every operand,
        ' which is harmless here.
        btnTestConnect.Enabled = (txtSQLInstance.Text.Trim.Length > 0 And txtSQLUser.Text.Trim.Length > 0 And txtSQLPassword.Text.Trim.Length > 0)
        btnRefreshInstanceLic.Enabled = btnTestConnect.Enabled

        'Reset GUID Show
        txtSQLInstanceLic.Text = ""
        ' A shown GUID belongs to the previous instance values, so it is cleared as soon as any of
        ' them changes.
        txtGUIDLic.Text = ""

        'Reset CopyRight Show
        panActivarLic.Visible = False

    End Sub

    Private Sub txtCopyRightCode_TextChanged(sender As Object, e As EventArgs) Handles txtCopyRightCode.TextChanged

        ' Hiding the result flags makes sure a green or red mark never refers to an older code.
        btnActivarLic.Visible = (txtCopyRightCode.Text.Trim.Length > 0)
        pbxFlagGreenLic.Visible = False
        pbxFlagRedLic.Visible = False
        pbxLicenceSaved.Visible = False

    End Sub

    Private Sub btnActivarLic_Click(sender As Object, e As EventArgs) Handles btnActivarLic.Click

        Dim intStart, intEnd As Integer
        Dim strCRCii, strCodeFlat, strCodeBase As String
        Dim strCRC_Base, strCRC_CRC, strCode As String
        Dim blnOK As Boolean
        Dim strGUID As String = ""

        ' The code is compared in upper case, and the box is rewritten so the user sees the exact
        ' text being checked.
        strCRCii = txtCopyRightCode.Text.ToUpper.Trim
        txtCopyRightCode.Text = strCRCii

        'Check Code:   "XXXXXXXXXXXXXXXXXXXXYxxxxxxxxxxxxxxZSSSSSS"
        strCRC_CRC = ""
        strCodeFlat = ""
        strCRC_Base = ""
        strCode = ""
        strCodeBase = ""
        ' Splits at the first "Y" and the first "Z" after it. Example "ABCYDEFZGH": intStart 3,
        ' intEnd 7, prefix "ABC", middle Substring(3, 5) = "YDEFZ", suffix "GH". The middle part
        ' keeps both markers.
        intStart = strCRCii.IndexOf("Y")
        intEnd = strCRCii.IndexOf("Z")
        ' Fails when Y is missing, or when no Z follows it at a later position, as in "AZBY".
        blnOK = (intStart > -1 AndAlso intEnd > intStart)
        If blnOK Then
            strCRC_CRC = strCRCii.Substring(0, intStart)
            strCodeFlat = strCRCii.Substring(intStart, 1 + intEnd - intStart)
            strCRC_Base = strCRCii.Substring(intEnd + 1)
            blnOK = (strCRC_CRC.Length > 0 AndAlso strCodeFlat.Length > 0 AndAlso strCRC_Base.Length > 0)
        End If
        If blnOK Then
            strGUID = txtGUIDLic.Text
            ' The prefix must equal the code derived from the GUID shown on the form, which
            ' Refresh filled from the connected instance.
            strCode = Get_CopyRight_Code(strGUID, strGUID, 5, False)
            blnOK = (String.Compare(strCRC_CRC, strCode) = 0)
        End If
        If blnOK Then
            ' The suffix must equal the code derived from the accepted prefix and the typed middle
            ' part, so both parts are bound to this GUID.
            strCodeBase = Get_CopyRight_Code(strCode, strCodeFlat, 10, True)
            blnOK = (String.Compare(strCRC_Base, strCodeBase) = 0)
        End If
        pbxFlagGreenLic.Visible = blnOK
        pbxFlagRedLic.Visible = Not blnOK
        If blnOK Then
            Dim blnError As Boolean = False
            Dim strGUIDii As String = ""
            ' strGUIDii receives Save_Licence_Instance's message text. Despite its name it is only
            ' shown here when saving fails.
            Save_Licence_Instance(strCodeFlat, strCRC_Base, blnError, strGUIDii)
            If blnError Then
                Enable_Disable_For_Errors_Parametros(False)
                Show_Msg_Or_Error(Me, strGUIDii, "", True)
                Enable_Disable_For_Errors_Parametros(True)
            Else
                pbxLicenceSaved.Visible = True
                btnActivarLic.Visible = False
                ' Passes the full typed code and its middle part, matching what
                ' Check_For_Activated_Licence returns for a stored licence.
                Set_Show_Current_Licence(strGUID, strCRCii, strCodeFlat)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes the two licence parts as encoded rows in an msdb table so Check_For_Activated_Licence
    ''' can rebuild them. strMsg starts as the progress text and is replaced by the error text if
    ''' the connection fails.
    ''' </summary>
    Private Sub Save_Licence_Instance(ByRef strCRC2 As String, ByRef strCRC3 As String, ByRef blnError As Boolean, ByRef strMsg As String)
        strMsg = "Guardando Licencia"
        Show_In_Process_Parametros(True, strMsg)

        'Try connect...
        Dim strConnX, strSQLStatement, strSQLUpdate, strGUID As String
        Dim strInstance As String = txtSQLInstance.Text.Trim
        Dim strUser As String = txtSQLUser.Text.Trim
        Dim strPw As String = txtSQLPassword.Text.Trim
        strConnX = "Server=" & strInstance & "; Database=msdb; " &
                   "User ID=" & strUser & "; Password=" & strPw &
                   "; Connection Timeout=40"
        Dim cnnX_SQL As SqlConnection
        cnnX_SQL = New SqlConnection(strConnX)
        blnError = False
        Try
            cnnX_SQL.Open()
        Catch ex As Exception
            strMsg = Space(5) & "ERROR Al Intentar 'Guardar Licencia'" & vbCrLf &
                     vbCrLf &
                     Space(10) & ex.Message
            blnError = True
        End Try
        If Not blnError Then
            ' The table is dropped and rebuilt on every save, so no character rows from an earlier
            ' licence remain.
            If Exist_Schema_Table_Field("dbo", "MSdmbs_datatype_primary_prmmapping", "", cnnX_SQL, "msdb") Then
                strSQLStatement = "DROP TABLE msdb.dbo.MSdmbs_datatype_primary_prmmapping"
                Do_Execute_NonQuery_ConnX(strSQLStatement, 0, False, "", cnnX_SQL)
            End If
            ' Copies msdb.dbo.MSdbms_datatype and adds datatype_id_map equal to datatype_id and
            ' dbms_id_map 0. Rows left at 0 are excluded when reading back.
            strSQLStatement = "SELECT *,datatype_id AS datatype_id_map,0 AS dbms_id_map INTO msdb.dbo.MSdmbs_datatype_primary_prmmapping FROM msdb.dbo.MSdbms_datatype ORDER BY datatype_id"
            Do_Execute_NonQuery_ConnX(strSQLStatement, 0, False, "", cnnX_SQL)

            strSQLUpdate = "UPDATE msdb.dbo.MSdmbs_datatype_primary_prmmapping SET datatype_id_map=xxx,dbms_id_map=yyy WHERE datatype_id=zzz"
            Dim intIdx As Integer = 0
            strGUID = txtGUIDLic.Text
            Dim base As Integer = Get_Base_From_Cadena(strGUID)
            ' Choose picks strCRC2 on pass 1 and strCRC3 on pass 2, and the pass number becomes
            ' dbms_id_map. intIdx is not reset, so a 5-character middle part fills datatype_id 1
            ' to 5 and the suffix starts at 6.
            For intIdx2 = 1 To 2
                Dim strCRCow As String = Choose(intIdx2, strCRC2, strCRC3).ToString
                Dim chrX As Char
                Do While strCRCow.Length > 0
                    chrX = CChar(strCRCow.Substring(0, 1))
                    ' Each row stores the character code plus base. Example with base 100: "Y"
                    ' (Asc 89) is written as 189, and reading back subtracts base again.
                    strSQLStatement = strSQLUpdate.Replace("xxx", (base + Asc(chrX)).ToString).Replace("yyy", intIdx2.ToString).Replace("zzz", (intIdx + 1).ToString)
                    Do_Execute_NonQuery_ConnX(strSQLStatement, 0, False, "", cnnX_SQL)
                    strCRCow = strCRCow.Substring(1)
                    intIdx += 1
                Loop
            Next
            cnnX_SQL.Close()
        End If

        Show_In_Process_Parametros(False)

    End Sub

    Private Sub Info_Instance_Leave(sender As Object, e As EventArgs) Handles txtSQLInstance.Leave,
                                                                              txtSQLUser.Leave,
                                                                              txtSQLPassword.Leave
        'Delete unexpected spaces
        Dim txtX As TextBox
        ' Shared by the three connection boxes; trimming on leave keeps stray spaces out of the
        ' connection string and the saved file.
        txtX = CType(sender, TextBox)
        txtX.Text = txtX.Text.Trim

    End Sub

    Private Sub txtTimeout_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtTimeout.KeyPress

        ' Only digits and control keys such as Backspace are accepted; pasted text is
        ' range-checked later in txtTimeout_Leave.
        If Not (Char.IsNumber(e.KeyChar) OrElse Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If

    End Sub

    Private Sub txtTimeout_Leave(sender As Object, e As EventArgs) Handles txtTimeout.Leave

        Dim strVal As String = txtTimeout.Text.Trim
        ' Accepts 120 to 3600. Anything else, including empty text (Val gives 0), becomes 120.
        ' Example: "90" becomes 120 and "600" stays 600.
        intSQLServerTimeout = If(Val(strVal) > 119 AndAlso Val(strVal) < 3601, CInt(Val(strVal)), 120)
        txtTimeout.Text = intSQLServerTimeout.ToString

    End Sub

    Private Sub txtSQLInstance_Enter(sender As Object, e As EventArgs) Handles txtSQLInstance.Click,
                                                                               txtSQLInstance.Enter,
                                                                               txtSQLPassword.Click,
                                                                               txtSQLPassword.Enter,
                                                                               txtTimeout.Click,
                                                                               txtTimeout.Enter,
                                                                               txtLogo.Click,
                                                                               txtLogo.Enter
        Dim txtX As TextBox
        txtX = CType(sender, TextBox)
        ' Selecting all text on click or focus lets a typed value replace the old one. txtSQLUser
        ' is not among the handled controls.
        txtX.SelectAll()

    End Sub

    Private Sub TextBox_TextChanged(sender As Object, e As EventArgs) Handles txtTimeout.TextChanged
        ' Marks the parameters as unsaved.
        btnSavePars.Enabled = True
    End Sub

    Private Sub btnSavePars_Click(sender As Object, e As EventArgs) Handles btnSavePars.Click

        ' Starts as True because Save_Parametros only ever sets it to False, when a required field
        ' is empty.
        Dim blnParsOK As Boolean = True
        Dim intIndxFocus As Integer
        Save_Parametros(blnParsOK, intIndxFocus, True)

        If Not blnParsOK Then
            ' intIndxFocus is the 1-based position of the first empty field, in the same order
            ' Save_Parametros checks them.
            Select Case intIndxFocus
                Case 1
                    txtSQLInstance.Focus()
                Case 2
                    txtSQLUser.Focus()
                Case 3
                    txtSQLPassword.Focus()
            End Select
        End If

    End Sub

    ''' <summary>
    ''' With blnCheckEmpty False, intMaxIdx is 0, the check loop does not run, and the file is
    ''' always written; Set_Show_Current_Licence saves this way.
    ''' </summary>
    Private Sub Save_Parametros(Optional ByRef blnParsOK As Boolean = False, Optional ByRef intIndxFocus As Integer = 0, Optional blnCheckEmpty As Boolean = True)

        Dim intIdx, intMaxIdx As Integer
        Dim blnEmpty As Boolean = False
        Dim strNameAll As String = ""
        Dim strValueX As String = ""
        intMaxIdx = If(blnCheckEmpty, 3, 0)
        For intIdx = 1 To intMaxIdx
            strValueX = Choose(intIdx, txtSQLInstance.Text, txtSQLUser.Text, txtSQLPassword.Text).ToString
            strValueX = strValueX.Trim
            blnEmpty = (strValueX.Length = 0)
            If blnEmpty Then
                intIndxFocus = intIdx
                strNameAll = Choose(intIdx, lblSQLInstance.Text, lblSQLUser.Text, lblSQLPassword.Text).ToString
                ' Setting intIdx to 3 ends the loop, so only the first empty field is reported.
                intIdx = 3
            End If
        Next

        If blnEmpty Then
            blnParsOK = False
            strValueX = Space(20) & "Indique  '" & strNameAll & "'" & Space(20)
            MsgBox(strValueX, vbOKOnly, "Datos Incompletos")
        Else

            ' Settings file next to the executable, named after the assembly. It is overwritten on
            ' each save.
            strPathFile = Application.StartupPath & "\" & My.Application.Info.AssemblyName & "_Pars.Set"
            Using sw As StreamWriter = File.CreateText(strPathFile)
                'Save into file: Server
                For intIdx = 1 To 5
                    ' Writes one line per value in a fixed order: instance, user, password,
                    ' timeout, logo. Code that reads the file must use the same order. Each value
                    ' also updates its program-wide variable.
                    Select Case intIdx
                        Case 1
                            strValueX = txtSQLInstance.Text.Trim
                            strSQLInstanceName = strValueX
                        Case 2
                            strValueX = txtSQLUser.Text.Trim
                            strSQLInstanceUser = strValueX
                        Case 3
                            strValueX = txtSQLPassword.Text.Trim
                            strSQLInstancePW = strValueX
                        Case 4
                            strValueX = txtTimeout.Text.Trim
                            ' Same 120 to 3600 rule as txtTimeout_Leave, applied again because
                            ' Save can be clicked without leaving the box.
                            intSQLServerTimeout = If(Val(strValueX) > 119 AndAlso Val(strValueX) < 3601, CInt(Val(strValueX)), 120)
                            txtTimeout.Text = intSQLServerTimeout.ToString
                        Case 5
                            strValueX = txtLogo.Text.Trim.ToLower
                            strFileNameLogo = strValueX
                    End Select
                    ' Each line is passed through De_Codifi with False before being written.
                    strValueX = De_Codifi(strValueX, False)
                    sw.WriteLine(strValueX)
                Next
                sw.Close()
                ' Set True so the rest of the program can see that saved parameters changed.
                blnParsChanged = True
                btnSavePars.Enabled = False
            End Using

        End If

    End Sub

    ''' <summary>
    ''' Accepts a validated licence: it marks the copy as licensed, saves the parameters without the
    ''' empty-field check, stores the code in program-wide variables and refreshes the licence
    ''' display.
    ''' </summary>
    Private Sub Set_Show_Current_Licence(ByRef strGUID As String, ByRef strCRC As String, ByRef strCRC2 As String)

        blnCopyRight = True

        'Save Pars
        Dim blnParsOK As Boolean = False
        Dim intIndxFocus As Integer = 0
        Save_Parametros(blnParsOK, intIndxFocus, False)

        'Licence Info
        strLicenceGUID = strGUID
        strCopyRightCode = strCRC
        strGlobalRepsLoteCode = strCRC2
        ' The licence counts as current only when Get_Info_Reps_Lote succeeds on the middle part
        ' and the expiry date it returns is after dtmFecTodayLicence. Any failure leaves it not
        ' current.
        blnVigenteLicence = If(Get_Info_Reps_Lote(strGlobalRepsLoteCode, strGlobalCadeRepsBin, strNumLoteLicence, dtmFecCompraLicence, dtmFecVenceLicence), (dtmFecVenceLicence > dtmFecTodayLicence), False)

        'Show_Licence
        Show_Licence()
        Set_Licencia_Vencida()

    End Sub

    Private Sub Show_Licence()

        Dim blnChanged As Boolean
        ' The form grows only on the hidden-to-visible change of lstvLicence. Later calls skip the
        ' resize, so the layout is shifted at most once.
        blnChanged = (Not lstvLicence.Visible AndAlso blnCopyRight)
        lstvLicence.Visible = blnCopyRight
        If blnChanged Then
            Dim intLstvLicenceHeight As Integer = lstvLicence.Size.Height

            'Me
            Me.Size = New Drawing.Size(Me.Size.Width, Me.Size.Height + intLstvLicenceHeight)

            'Below
            btnSavePars.Location = New Drawing.Point(btnSavePars.Location.X, btnSavePars.Location.Y + intLstvLicenceHeight)
            pbxLogo.Location = New Drawing.Point(pbxLogo.Location.X, pbxLogo.Location.Y + intLstvLicenceHeight)
            btnExitPars.Location = New Drawing.Point(btnExitPars.Location.X, btnExitPars.Location.Y + intLstvLicenceHeight)

            'Parametros
            gbxParametros.Size = New Drawing.Size(gbxParametros.Size.Width, gbxParametros.Size.Height + intLstvLicenceHeight)

            'Logo
            gbxLogo.Location = New Drawing.Point(gbxLogo.Location.X, gbxLogo.Location.Y + intLstvLicenceHeight)

            'Licence
            gbxLicence.Size = New Drawing.Size(gbxLicence.Size.Width, gbxLicence.Size.Height + intLstvLicenceHeight)
        End If

        '==> Set_Info_Licence

        If blnCopyRight Then 'So as to not fill ListView
            ' The list is filled only when licensed.
            Set_Info_Licence(lstvLicence)
        End If

    End Sub

    ''' <summary>
    ''' When a licence exists but is not current, shows the expired label and starts a timer that
    ''' moves it around within the licence list; in every other case both stay off.
    ''' </summary>
    Private Sub Set_Licencia_Vencida()
        lblLicVencida.Visible = False
        tmrLicVencida.Enabled = False
        If blnCopyRight AndAlso Not blnVigenteLicence Then
            Dim lstvLic As ListView
            lstvLic = lstvLicence
            ' The ranges are the list's size minus the label's size, so the random offsets in
            ' tmrLicVencida_Tick keep the label within the list's bounds.
            intTopPosX = lstvLic.Size.Width - lblLicVencida.Size.Width
            intBasePosX = lstvLic.Location.X
            intTopPosY = lstvLic.Size.Height - lblLicVencida.Size.Height
            intBasePosY = lstvLic.Location.Y
            lstvLic = Nothing
            lblLicVencida.Visible = True
            tmrLicVencida.Enabled = True
            rndRandom = New Random()
        End If
    End Sub

    Dim intTopPosX As Integer
    Dim intTopPosY As Integer
    Dim intBasePosX As Integer
    Dim intBasePosY As Integer
    Dim rndRandom As Random
    Private Sub tmrLicVencida_Tick(sender As Object, e As EventArgs) Handles tmrLicVencida.Tick
        ' Random.Next excludes its upper limit, so the label's right and bottom edges stay inside
        ' the list.
        lblLicVencida.Location = New Point(intBasePosX + rndRandom.Next(0, intTopPosX), intBasePosY + rndRandom.Next(0, intTopPosY))
    End Sub


#Region "LogoCode"

    Private Sub btnFindLogo_Click(sender As Object, e As EventArgs) Handles btnFindLogo.Click

        ' strPathFile is shared with Set_Status_Logo and Save_Parametros, and each overwrites it
        ' before use.
        strPathFile = txtLogo.Text.Trim.ToLower
        Dim strDirectoryName, strFileName, strExtension As String
        Dim intFilterIndex As Integer
        Dim strMsg As String
        Try
            ' GetDirectoryName and GetFileName can throw on malformed paths; falling back to empty
            ' strings still lets the dialog open.
            strDirectoryName = Path.GetDirectoryName(strPathFile)
        Catch ex As Exception
            strDirectoryName = ""
        End Try
        Try
            strFileName = Path.GetFileName(strPathFile)
        Catch ex As Exception
            strFileName = ""
        End Try
        strExtension = Path.GetExtension(strFileName)
        intFilterIndex = InStr(".jpg/.png/.bmp/.gif/.ico/", strExtension)
        ' Maps the extension's position in the list to a 1-based filter index. Positions 1, 6, 11,
        ' 16 and 21 give 1 to 5; ".png" is at 6, so (4 + 6) / 5 = 2. Anything else gives 1.
        intFilterIndex = CInt(If(strExtension.Length = 4 And intFilterIndex > 0, (4 + intFilterIndex) / 5, 1))
        With ofdLogo
            .Title = "Logo  (jpg, png, bmp, gif, ico)"
            .InitialDirectory = strDirectoryName
            .Filter = "JPG (*.jpg)|*.jpg|PNG (*.png)|*.png|BMP (*.bmp)|*.bmp|GIF (*.gif)|*.gif|ICO (*.ico)|*.ico"
            .FilterIndex = intFilterIndex
            .FileName = strFileName
        End With

        If ofdLogo.ShowDialog() = DialogResult.OK Then

            strFileName = ofdLogo.FileName.ToLower
            strExtension = Path.GetExtension(strFileName)
            ' The dialog accepts a typed file name of any kind, so the extension is checked again.
            ' The length check stops partial matches such as ".jp".
            If strExtension.Length = 4 AndAlso InStr(".jpg/.png/.bmp/.gif/.ico/", strExtension) > 0 Then
                txtLogo.Text = strFileName
                txtLogo.Focus()
            Else
                strMsg = "Seleccione archivo del tipo JPG, PNG, BMP, GIF, ICO"
                Enable_Disable_For_Errors_Parametros(False)
                Show_Msg_Or_Error(Me, strMsg, "", True)
                Enable_Disable_For_Errors_Parametros(True)
                btnFindLogo.Focus()
            End If

        End If

    End Sub

    Private Sub txtLogo_TextChanged(sender As Object, e As EventArgs) Handles txtLogo.TextChanged
        btnSavePars.Enabled = True
        ' Passing True lets Load_Show_Logo receive the form, so a bad file can be reported while
        ' the user edits the path.
        Set_Status_Logo(True)
    End Sub

    Private Sub btnDeleteLogo_Click(sender As Object, e As EventArgs) Handles btnDeleteLogo.Click
        ' Clearing the text raises txtLogo_TextChanged, which marks the change as unsaved and
        ' refreshes the preview.
        txtLogo.Text = ""
    End Sub

    Private Sub Set_Status_Logo(Optional blnChckError As Boolean = False)
        strPathFile = txtLogo.Text.Trim
        pbxFlagGreenLogo.Visible = False
        pbxFlagRedLogo.Visible = False
        ' Green means the file exists and red means it does not. An empty path shows neither flag.
        If strPathFile.Length > 0 Then
            Dim blnExist As Boolean
            blnExist = File.Exists(strPathFile)
            pbxFlagGreenLogo.Visible = blnExist
            pbxFlagRedLogo.Visible = Not blnExist
        End If
        btnDeleteLogo.Enabled = (strPathFile.Length > 0)
        If blnChckError Then
            Load_Show_Logo(pbxLogo, strPathFile, Me)
        Else
            Load_Show_Logo(pbxLogo, strPathFile, Nothing)
        End If
    End Sub

#End Region

    Private Sub Enable_Disable_For_Errors_Parametros(ByVal blnON As Boolean)
        ' Hides the main panel and buttons around a message box and shows them again after.
        ' DoEvents makes the change paint before the modal box blocks.
        gbxParametros.Visible = blnON
        btnSavePars.Visible = blnON
        btnExitPars.Visible = blnON
        My.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Marks a blocking operation by showing strMsg, the wait cursor, and hiding the controls that
    ''' could start another action. Call it with False to restore the form.
    ''' </summary>
    Private Sub Show_In_Process_Parametros(ByVal blnStart As Boolean, Optional ByVal strMsg As String = "")

        Me.Cursor = If(blnStart, Cursors.WaitCursor, Cursors.Default)
        Me.MinimizeBox = Not blnStart
        btnExitPars.Visible = Not blnStart
        btnSavePars.Visible = Not blnStart
        gbxParametros.Visible = Not blnStart
        lblProcess.Text = strMsg
        lblProcess.Visible = blnStart
        ' The calls that follow block the UI thread, so DoEvents is needed for the message and
        ' cursor to appear before the work starts.
        My.Application.DoEvents()
    End Sub

End Class
