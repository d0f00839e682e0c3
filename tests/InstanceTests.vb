Imports System.Data.SqlClient
Imports System.Reflection

''' <summary>
''' The menu, settings and company chooser on the SQL Server stand-in (stubs/SqlServer, started by tests/run,
''' whose settings it exports): connection test, licence lookup, the start's licence check, the company list
''' and its opening.
''' </summary>
<Collection("Forms")>
Public Class InstanceTests

    ''' <summary>
    ''' Both values are read from the environment when the class is first used; an unset variable
    ''' gives Nothing, so the variables must be set before any test touches this class.
    ''' </summary>
    Friend Shared ReadOnly Property Password As String = Environment.GetEnvironmentVariable("SQLSERVER_SA_PASSWORD")
    Friend Shared ReadOnly Property SampleDb As String = Environment.GetEnvironmentVariable("SQLSERVER_SAMPLE_DB")
    Friend Const SampleName As String = "COMERCIALIZADORA EJEMPLO SA DE CV"

    ''' <summary>The settings file's five values for the stand-in.</summary>
    Friend Shared Function Pars(Optional strPassword As String = Nothing) As String()
        ' strPassword replaces Password only when it is not Nothing; an empty string is passed
        ' through as is.
        Return {"localhost", "sa", If(strPassword, Password), "120", ""}
    End Function

    Friend Shared Function Scalar(strDb As String, strSql As String) As Object
        ' Each call opens its own SqlClient connection as sa, separate from the program's
        ' connections, and closes it on leaving Using; ExecuteScalar gives the first column of the
        ' first row, or Nothing when there is none.
        Using cnnX As New SqlConnection("Server=localhost; Database=" & strDb & "; User ID=sa; Password=" & Password)
            cnnX.Open()
            Return New SqlCommand(strSql, cnnX).ExecuteScalar()
        End Using
    End Function

    ''' <summary>Runs a private routine of the form, as the program itself calls it.</summary>
    Friend Shared Sub Call_Private(objForm As Object, strName As String)
        ' Only non-public instance methods are searched and no arguments are passed, so a wrong
        ' name leaves GetMethod returning Nothing and the Invoke call fails with a
        ' NullReferenceException, and a routine that takes parameters throws
        ' TargetParameterCountException.
        objForm.GetType().GetMethod(strName, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(objForm, Nothing)
    End Sub

    ''' <summary>Sets the program's state as after a valid licence and refreshes the menu as the program does.</summary>
    Friend Shared Sub Set_Licensed(frmX As frmMenu, Optional strReportBits As String = "1")
        blnCopyRight = True
        blnVigenteLicence = True
        ' PadRight fills to 80 characters with '0', so the default "1" becomes a 1 followed by 79
        ' zeros; a value already 80 characters or longer is kept whole.
        strGlobalCadeRepsBin = strReportBits.PadRight(80, "0"c)
        ' Runs only after the three globals are set, so the refresh sees the licensed state.
        Call_Private(frmX, "Fix_Empresa_CopyRight")
    End Sub

    <Fact>
    Public Sub Probar_Conexion_Lists_The_User_Databases_And_Shows_A_Refused_Login()
        Dim astrListed() As String = Nothing, strTitle As String = "", strError As String = ""
        Dim frmX As frmMenu = MenuTests.Start_Menu()
        ' The handler is given before the click on tsbConfigurar that opens frmParametros; the
        ' asserts afterwards read only what it captured.
        WhenShown(Of frmParametros)(
            Sub(f)
                f.txtSQLInstance.Text = "localhost"
                f.txtSQLUser.Text = "sa"
                f.txtSQLPassword.Text = Password
                f.btnTestConnect.PerformClick()
                astrListed = f.lstInstance.Items.Cast(Of String)().ToArray()
                strTitle = f.gbxSelectInstance.Text
                f.btnSelectInstanceCancel.PerformClick()
                f.txtSQLPassword.Text = "wrong"
                WhenBitaco(Sub(t, m) strError = m)
                f.btnTestConnect.PerformClick()
                WhenMessageBox("Yes")
                f.btnExitPars.PerformClick()
            End Sub)
        frmX.tsbConfigurar.PerformClick()
        Check()
        Assert.Equal({SampleDb}, astrListed)
        Assert.Equal("Bases de Datos  (localhost)", strTitle)
        Assert.Contains("Login failed for user 'sa'.", strError)
        MenuTests.Salir(frmX)
    End Sub

    <Fact>
    Public Sub Buscar_Instancias_Lists_The_Browser_Instance_And_Its_Name_Reaches_The_Stand_In()
        Dim astrFound() As String = Nothing, strAfterCancel As String = "", strChosen As String = "", astrListed() As String = Nothing
        Dim frmX As frmMenu = MenuTests.Start_Menu()
        WhenShown(Of frmParametros)(
            Sub(f)
                f.txtSQLInstance.Text = "otra"
                f.btnFindInstance.PerformClick()
                f.btnSelectInstanceCancel.PerformClick()
                ' Cancel after the first search must leave the typed "otra" in place; only OK
                ' after the second search copies the chosen entry.
                strAfterCancel = f.txtSQLInstance.Text
                f.btnFindInstance.PerformClick()
                astrFound = f.lstInstance.Items.Cast(Of String)().ToArray()
                f.lstInstance.SelectedIndex = 0
                f.btnSelectInstanceOK.PerformClick()
                strChosen = f.txtSQLInstance.Text
                f.txtSQLUser.Text = "sa"
                f.txtSQLPassword.Text = Password
                f.btnTestConnect.PerformClick()
                astrListed = f.lstInstance.Items.Cast(Of String)().ToArray()
                f.btnSelectInstanceCancel.PerformClick()
                WhenMessageBox("Yes")
                f.btnExitPars.PerformClick()
            End Sub)
        frmX.tsbConfigurar.PerformClick()
        Check()
        ' SQLSERVER_INSTANCE must be set, or ToUpper on Nothing throws; machine WS1 with instance
        ' inst gives WS1\INST.
        Dim strInstance As String = Environment.MachineName.ToUpper & "\" & Environment.GetEnvironmentVariable("SQLSERVER_INSTANCE").ToUpper
        Assert.Equal("otra", strAfterCancel)
        ' Version 14.0.1000.169 is the base release of SQL Server 2017 in the program's list.
        Assert.Equal({strInstance & Space(5) & "(2017)"}, astrFound)
        Assert.Equal(strInstance, strChosen)
        Assert.Equal({SampleDb}, astrListed)
        MenuTests.Salir(frmX)
    End Sub

    <Fact>
    Public Sub Licence_Refresh_Shows_The_Guid_And_A_Wrong_Code_Writes_Nothing()
        ' blnFound and blnGreen start True, the opposite of what is asserted, so the test fails if
        ' the handler never ran.
        Dim strInstance As String = "", strGuid As String = "", blnFound As Boolean = True, blnRed As Boolean, blnGreen As Boolean = True
        Dim frmX As frmMenu = MenuTests.Start_Menu(Pars())
        WhenShown(Of frmParametros)(
            Sub(f)
                f.btnRefreshInstanceLic.PerformClick()
                strInstance = f.txtSQLInstanceLic.Text
                strGuid = f.txtGUIDLic.Text
                blnFound = f.lstvLicence.Visible OrElse f.pbxLicenceSaved.Visible
                f.txtCopyRightCode.Text = "12345Y0A1B-2C3D-4E5F-6G7H-8J9K-AB-CDZ987654"
                f.btnActivarLic.PerformClick()
                blnRed = f.pbxFlagRedLic.Visible
                blnGreen = f.pbxFlagGreenLic.Visible
                f.btnExitPars.PerformClick()
            End Sub)
        frmX.tsbConfigurar.PerformClick()
        Check()
        ' The GUID is msdb's service_broker_guid with its first and last 8 characters swapped, each reversed.
        Dim strMsdb As String = Scalar("master", "SELECT service_broker_guid FROM sys.databases WHERE name = 'msdb'").ToString.ToUpper
        Assert.Equal("LOCALHOST", strInstance)
        ' For a GUID ABCDEFGH-1111-2222-3333-IJKLMNOPQRST this expects
        ' TSRQPONM-1111-2222-3333-HGFEDCBAIJKL: Substring(28) is the last 8 characters,
        ' Substring(8, 16) the middle "-1111-2222-3333-" and Substring(24, 4) the IJKL that
        ' follows the reversed first 8.
        Assert.Equal(StrReverse(strMsdb.Substring(28)) & strMsdb.Substring(8, 16) & StrReverse(strMsdb.Substring(0, 8)) & strMsdb.Substring(24, 4), strGuid)
        Assert.False(blnFound)
        Assert.True(blnRed)
        Assert.False(blnGreen)
        ' COUNT(*) comes back as a boxed Integer that equals 0 here; no table of that name in msdb
        ' means the rejected code wrote nothing there.
        Assert.Equal(0, Scalar("msdb", "SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = 'MSdmbs_datatype_primary_prmmapping'"))
        MenuTests.Salir(frmX)
    End Sub

    <Fact>
    Public Sub Start_With_Settings_Checks_The_Licence_On_The_Instance()
        Dim blnError As Boolean = False
        ' Registered before the start, so an error raised while the menu opens also sets blnError.
        WhenBitaco(Sub(t, m) blnError = True)
        Dim frmX As frmMenu = MenuTests.Start_Menu(Pars())
        Wait(300)
        Assert.False(blnError)
        Assert.Equal("<" & Application.ProductName & "> NO Activado", frmX.lblEmpresa.Text)
        Assert.False(frmX.tsbEmpresa.Enabled)
        MenuTests.Salir(frmX)
        Check()
    End Sub

    <Fact>
    Public Sub Empresa_Opens_The_Sample_Company_And_The_Next_Start_Opens_It_Again()
        Dim astrListed() As String = Nothing
        Dim frmX As frmMenu = MenuTests.Start_Menu(Pars())
        ' Must come before the click: the test above shows tsbEmpresa disabled without a licence.
        Set_Licensed(frmX)
        WhenShown(Of frmChooseCia)(
            Sub(f)
                astrListed = f.lstEmpresas.Items.Cast(Of String)().ToArray()
                f.lstEmpresas.SelectedIndex = 0
                Double_Click(f.lstEmpresas)
            End Sub)
        frmX.tsbEmpresa.PerformClick()
        Check()
        Assert.Equal({SampleName}, astrListed)
        Assert.Equal(SampleDb.ToUpper, strChosenCia)
        Assert.Equal(SampleName, strNameChosenCia)
        Assert.Equal({SampleDb, SampleDb}, {cnnSQLConnection1.Database, cnnSQLConnection2.Database})
        Assert.Equal(SampleName, frmX.lblEmpresa.Text)
        Assert.True(frmX.tsbReportes.Enabled)
        Dim strKey As String = IO.File.ReadAllLines(Program_File("_DefCia.Key"))(0)
        ' The next test writes this file with De_Codifi(..., False), and this one reads it back
        ' with True, so the first line holds the encoded pair of database and name.
        Assert.Equal(SampleDb.ToUpper & "/" & SampleName, De_Codifi(strKey, True))
        MenuTests.Salir(frmX)

        ' The next start, behind the licence, opens the default company again.
        frmX = MenuTests.Start_Menu(Pars())
        Set_Licensed(frmX)
        ' Invoked directly on a fresh menu once the licence is set, so the company can only come
        ' from the key file saved before Salir.
        Call_Private(frmX, "Abrir_Empresa_Default")
        Assert.Equal(SampleDb.ToUpper, strChosenCia)
        Assert.Equal(SampleDb, cnnSQLConnection2.Database)
        MenuTests.Salir(frmX)
    End Sub

    <Fact>
    Public Sub A_Default_Company_That_Is_Gone_Gives_The_Error_And_Its_Key_Is_Deleted()
        Dim strError As String = ""
        IO.File.WriteAllLines(Program_File("_DefCia.Key"), {De_Codifi("NOSUCHDB/Empresa Borrada", False)})
        Dim frmX As frmMenu = MenuTests.Start_Menu(Pars())
        Set_Licensed(frmX)
        WhenBitaco(Sub(t, m) strError = m)
        Call_Private(frmX, "Abrir_Empresa_Default")
        Check()
        Assert.Contains("ERROR al Intentar Abrir la Empresa", strError)
        Assert.Contains("NOSUCHDB", strError)
        Assert.False(IO.File.Exists(Program_File("_DefCia.Key")))
        Assert.Equal("", strChosenCia)
        Assert.False(blnConectadoSQL)
        MenuTests.Salir(frmX)
    End Sub

End Class
