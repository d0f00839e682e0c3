Imports System.Data.SqlClient
Imports System.IO

Public Class frmChooseCia
    ''' <summary>
    ''' Set only by the exit button so that FormClosing lets the form close; any other user close is
    ''' cancelled while this is False.
    ''' </summary>
    Private blnExitButton As Boolean
    ''' <summary>
    ''' Activated fires each time the form regains focus, so this flag limits the setup in the
    ''' Activated handler to the first activation.
    ''' </summary>
    Private blnFirstTime As Boolean

    Private Sub frmChooseCia_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        blnExitButton = False
        blnFirstTime = True
    End Sub

    Private Sub frmChooseCia_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        If blnFirstTime Then
            blnFirstTime = False
            ' Positions the form from aintMenu_LTHW; btnExitCia_Click writes Left and Top back
            ' into elements 1 and 2 of the same array.
            Call Set_Pos_Form(aintMenu_LTHW, Me, True, False)
            pbxOKDateFromInternet.Visible = blnDateFromInternet
            Call Load_Show_Logo(pbxLogo, "", Nothing)
            Call Load_Cias()
        End If
    End Sub

    Private Sub frmChooseCia_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only closes started by the user are blocked, and only until the exit button sets
        ' blnExitButton, so closes from other causes are never cancelled here.
        If e.CloseReason = CloseReason.UserClosing Then
            If Not blnExitButton Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub btnExitCia_Click(sender As Object, e As EventArgs) Handles btnExitCia.Click
        aintMenu_LTHW(1) = Me.Left
        aintMenu_LTHW(2) = Me.Top
        blnExitButton = True
        Me.Close()
    End Sub

    Private Sub Load_Cias()
        strChosenCia = ""
        strNameChosenCia = ""

        lstEmpresas.Items.Clear()
        lstEmpresas2.Items.Clear()

        ' Deletes any saved default company so the key file exists again only after Save_Def_Cia
        ' runs for a successful choice.
        strPathFile = Application.StartupPath & "\" & My.Application.Info.AssemblyName & "_DefCia.Key"
        If File.Exists(strPathFile) Then
            File.Delete(strPathFile)
        End If

        Call ConectarDatabase()

        ' ConectarDatabase sets blnConectadoSQL only when both connections to master opened;
        ' otherwise the form tries to exit without listing anything.
        If blnConectadoSQL Then
            Dim strMsg As String = "Buscando Empresas Comercial Premium"
            Dim intNumReg As Integer = 0
            Dim strQuery1 As String
            Dim strQuery2 As String
            Dim aDatabases(0) As String
            Dim strNameDatabase As String
            Dim blnDataBaseFound As Boolean
            Dim i As Integer

            Call Show_In_Process_ChooseCia(True, strMsg)

            ' The database_id filter leaves out the four SQL Server system databases (master,
            ' tempdb, model, msdb).
            strQuery1 = "SELECT name FROM sys.databases WHERE (database_id>4)"

            Dim dr As SqlDataReader = Do_Execute_Reader_ConnX(strQuery1, Nothing)

            ' Slot 0 of aDatabases stays unused and names start at index 1, so with no user
            ' databases UBound is 0 and the later loop does not run.
            While dr.Read
                intNumReg += 1
                ReDim Preserve aDatabases(intNumReg)
                aDatabases(intNumReg) = dr.GetString(0).ToUpper()
            End While

            dr.Close()

            ' The count is 4 only when all four named tables exist in the current database; for
            ' example, a database holding just ADMPARAMETROS and ADMCONCEPTOS gives 2 and is
            ' skipped.
            strQuery1 = "SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES" &
                        " WHERE UPPER(TABLE_NAME) IN ('ADMPARAMETROS','ADMCONCEPTOS','ADMDOCUMENTOS','ADMMOVIMIENTOS')"

            strQuery2 = "SELECT TOP 1 CNOMBREEMPRESA FROM dbo.admParametros"

            For i = 1 To UBound(aDatabases)
                strNameDatabase = aDatabases(i)

                blnDataBaseFound = True
                Try
                    ' Switching the connection's current database is how the scalar queries below
                    ' get run against each candidate; a database that cannot be opened is simply
                    ' left out.
                    cnnSQLConnection1.ChangeDatabase(strNameDatabase)
                Catch ex As Exception
                    blnDataBaseFound = False
                End Try

                If blnDataBaseFound Then
                    Dim intNumRows As Integer
                    Dim strField As String

                    Call Do_Execute_Scalar_Int_Str_ConnX(strQuery1, intNumRows, "", False, True, "", False, Nothing)

                    If intNumRows = 4 Then
                        ' lstEmpresas2 holds database names and lstEmpresas the display names,
                        ' added together, so the same index refers to the same company in both
                        ' lists.
                        lstEmpresas2.Items.Add(strNameDatabase)

                        strField = ""
                        Call Do_Execute_Scalar_Int_Str_ConnX(strQuery2, 0, strField, True, False, "", False, Nothing)
                        strField = strField.Trim.ToUpper()
                        ' A blank or whitespace-only company name is shown as "**Sin Nombre**" so
                        ' the row is still selectable.
                        strField = If(strField.Length > 0, strField, "**Sin Nombre**")
                        lstEmpresas.Items.Add(strField)
                    End If
                End If
            Next

            Call Show_In_Process_ChooseCia(False)
        Else
            btnExitCia.PerformClick()
        End If
        My.Application.DoEvents()
    End Sub

    Private Sub lstEmpresas_DoubleClick(sender As Object, e As EventArgs) Handles lstEmpresas.DoubleClick
        Dim intSelIndex As Integer = lstEmpresas.SelectedIndex
        Dim blnError As Boolean
        Dim strMsg As String

        If intSelIndex < 0 Then
            Exit Sub
        End If

        ' The index from the visible list is used to fetch the database name from the parallel
        ' hidden list.
        Dim strNameDatabase As String = lstEmpresas2.Items(intSelIndex).ToString()

        strMsg = "Abriendo Empresa: " & lstEmpresas.Items(intSelIndex).ToString()
        Call Show_In_Process_ChooseCia(True, strMsg)

        blnError = False

        Try
            ' Both connections must switch to the chosen database; if either throws, the error is
            ' shown and no company is recorded or saved.
            cnnSQLConnection1.ChangeDatabase(strNameDatabase)
            cnnSQLConnection2.ChangeDatabase(strNameDatabase)
        Catch ex As Exception
            strMsg = Space(5) & "ERROR al Intentar Abrir la Empresa" & vbCrLf & vbCrLf &
                     Space(10) & strNameDatabase & vbCrLf & vbCrLf &
                     Space(10) & ex.Message
            blnError = True
        End Try

        Call Show_In_Process_ChooseCia(False)

        If blnError Then
            ' The group box and exit button are hidden while the message is up and shown again
            ' afterwards.
            Call Enable_Disable_For_Errors_ChooseCia(False)
            Call Show_Msg_Or_Error(Me, strMsg, "", True)
            Call Enable_Disable_For_Errors_ChooseCia(True)
        Else
            ' These shared values are set only after both database switches succeed, then
            ' persisted and the form closed through the exit button.
            strChosenCia = strNameDatabase
            strNameChosenCia = lstEmpresas.Items(intSelIndex).ToString()
            Call Save_Def_Cia()
            btnExitCia.PerformClick()
        End If
    End Sub

    Private Sub Save_Def_Cia()
        strPathFile = Application.StartupPath & "\" & My.Application.Info.AssemblyName & "_DefCia.Key"

        Dim strDataLine As String

        Using sw As StreamWriter = File.CreateText(strPathFile)
            ' The line is the database name, a slash, then the display name, passed through
            ' De_Codifi before it is written.
            strDataLine = strChosenCia & "/" & strNameChosenCia

            strDataLine = De_Codifi(strDataLine, False)

            sw.WriteLine(strDataLine)
            sw.Close()
        End Using
    End Sub

    Private Sub ConectarDatabase()
        ' Any existing connections are dropped first so both are rebuilt fresh against master.
        DesConectarDatabase()

        Dim strMsg As String
        Dim strConnect As String

        strMsg = "CONECTANDO" & vbCrLf & vbCrLf &
                 "Instancia: " & strSQLInstanceName & vbCrLf &
                 "Database: " & "master"
        Call Show_In_Process_ChooseCia(True, strMsg)

        strConnect = "Server=" & strSQLInstanceName & "; " &
                     "Database=" & "master" & "; " &
                     "User ID=" & strSQLInstanceUser & "; " &
                     "Password=" & strSQLInstancePW & "; " &
                     "Connection Timeout=40"

        cnnSQLConnection1 = New SqlConnection(strConnect)

        Dim blnError As Boolean = False

        strMsg = ""
        ' Two connections are opened with the same string; Load_Cias switches cnnSQLConnection1
        ' between databases during the scan, and a chosen company is applied to both.
        cnnSQLConnection2 = New SqlConnection(strConnect)
        Try
            cnnSQLConnection1.Open()
            cnnSQLConnection2.Open()
        Catch ex As Exception
            strMsg = Space(5) & "ERROR Al Intentar Conexión con Instancia" & vbCrLf & vbCrLf &
                     Space(10) & strSQLInstanceName & vbCrLf & vbCrLf &
                     Space(10) & ex.Message
            blnError = True
        End Try

        ' True only if both Open calls succeeded, because a failure in either jumps to the catch.
        blnConectadoSQL = Not blnError

        Call Show_In_Process_ChooseCia(False)

        If blnError Then
            Call Enable_Disable_For_Errors_ChooseCia(False)
            Call Show_Msg_Or_Error(Me, strMsg, "", True)
            Call Enable_Disable_For_Errors_ChooseCia(True)
        End If
    End Sub

    Private Sub Show_In_Process_ChooseCia(blnStart As Boolean, Optional strMsg As String = "")
        ' While busy, the exit button and company list are hidden and the message label is shown;
        ' DoEvents repaints before the long work that follows.
        Me.Cursor = If(blnStart, Cursors.WaitCursor, Cursors.Default)
        MinimizeBox = Not blnStart
        btnExitCia.Visible = Not blnStart
        lstEmpresas.Visible = Not blnStart
        lblProcess.Text = strMsg
        lblProcess.Visible = blnStart
        My.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Used around error messages to hide the group box and exit button while the message is
    ''' displayed.
    ''' </summary>
    Private Sub Enable_Disable_For_Errors_ChooseCia(blnON As Boolean)
        gbxChooseCia.Visible = blnON
        btnExitCia.Visible = blnON
    End Sub

End Class
