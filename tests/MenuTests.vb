''' <summary>The main menu, settings, logo and about: through frmMenu as the program starts it.</summary>
<Collection("Forms")>
Public Class MenuTests

    ''' <summary>Starts the menu as the program does, with no settings file unless strPars names one to write.</summary>
    Friend Shared Function Start_Menu(Optional astrPars() As String = Nothing) As frmMenu
        ' Deleting first makes each start begin with no settings file. When astrPars is given,
        ' each line is written through De_Codifi with False, and the saving test reads the file
        ' back with True.
        IO.File.Delete(Program_File("_Pars.Set"))
        If astrPars IsNot Nothing Then IO.File.WriteAllLines(Program_File("_Pars.Set"), astrPars.Select(Function(p) De_Codifi(p, False)))
        Dim frmX As New frmMenu
        frmX.Show()
        ' The label keeps its designer text "lblEmpresa" until the menu's start-up has set it, so
        ' this wait returns only once the form has finished starting.
        Pump(Function() frmX.lblEmpresa.Text <> "lblEmpresa")
        Return frmX
    End Function

    ''' <summary>
    ''' Clicks Salir because closing the form alone leaves the menu open, as the first test shows.
    ''' It then waits until the menu is hidden and disposes it. Check rethrows any failure caught
    ''' inside a modal form and drops watchers still waiting, so nothing carries into the next test.
    ''' </summary>
    Friend Shared Sub Salir(frmX As frmMenu)
        frmX.tsbSalir.PerformClick()
        Pump(Function() Not frmX.Visible)
        frmX.Dispose()
        Check()
    End Sub

    <Fact>
    Public Sub Start_Without_Settings_Is_Not_Activated_And_Only_Salir_Ends_It()
        Dim frmX As frmMenu = Start_Menu()
        ' With no settings file, the menu shows the product as not activated and keeps Empresa and
        ' Reportes disabled, leaving Configurar as the way to create settings.
        Assert.Equal("<" & Application.ProductName & "> NO Activado", frmX.lblEmpresa.Text)
        Assert.False(frmX.tsbEmpresa.Enabled)
        Assert.False(frmX.tsbReportes.Enabled)
        Assert.True(frmX.tsbConfigurar.Enabled)
        ' A plain close does not end the program: after 300 ms of pumped messages the menu is
        ' still visible.
        frmX.Close()
        Wait(300)
        Assert.True(frmX.Visible)
        Salir(frmX)
    End Sub

    <Fact>
    Public Sub Configurar_Saves_The_Five_Settings_Encoded_After_Asking_On_Unsaved_Exit()
        Dim strLogo As String = New_Logo("reps_logo_test.png")
        Dim strExitQuestion As String = "", strEmptyTitle As String = "", strError As String = ""
        Dim frmX As frmMenu = Start_Menu()
        ' Configurar opens frmParametros modally, so the handler is registered before the click
        ' and runs from a timer inside that dialog's loop.
        WhenShown(Of frmParametros)(
            Sub(f)
                ' Saving with an empty instance name is refused with a "Datos Incompletos"
                ' message, answered with OK; the values typed here still go into the later save.
                f.txtSQLInstance.Text = ""
                f.txtSQLUser.Text = "sa"
                f.txtSQLPassword.Text = "secreto"
                WhenMessageBox("OK", Sub(m) strEmptyTitle = m.Text)
                f.btnSavePars.PerformClick()
                ' These changes are left unsaved, so the exit below asks a question; answering No
                ' keeps the dialog open.
                f.txtSQLInstance.Text = "nohost.invalid"
                f.txtTimeout.Text = "90"
                f.txtLogo.Text = strLogo
                WhenMessageBox("No", Sub(m) strExitQuestion = m.Text)
                f.btnExitPars.PerformClick()
                Assert.True(f.Visible)
                ' The timeout typed as 90 comes back as 120 after saving, and 120 is also what
                ' Get_Inf_Pars reads from the file.
                f.btnSavePars.PerformClick()
                Assert.Equal("120", f.txtTimeout.Text)
                f.btnExitPars.PerformClick()
            End Sub)
        ' Saved settings make the menu look for the licence on the new instance, which is unreachable.
        WhenBitaco(Sub(strTitle, strText) strError = strText)
        frmX.tsbConfigurar.PerformClick()
        Check()
        ' Raising Activated on the menu makes it react to the new settings: the licence lookup
        ' fails on the unreachable instance, and the saved logo appears in pbxLogo, which the next
        ' line awaits.
        Focus_Again(frmX)
        Pump(Function() frmX.pbxLogo.Image IsNot Nothing)
        Assert.Equal("Datos Incompletos", strEmptyTitle)
        Assert.Equal("Hay Cambios Sin Guardar", strExitQuestion)
        Assert.Contains("Intentando Leer Licencia  (nohost.invalid)", strError)
        ' The file holds five lines, and the third is the password. It is stored only in encoded
        ' form and is recovered with De_Codifi(…, True).
        Dim astrLines() As String = IO.File.ReadAllLines(Program_File("_Pars.Set"))
        Assert.Equal(5, astrLines.Length)
        Assert.DoesNotContain("secreto", astrLines(2))
        Assert.Equal("secreto", De_Codifi(astrLines(2), True))
        ' Get_Inf_Pars loads the file into the program's shared settings, with the instance name
        ' upper-cased: nohost.invalid comes back as NOHOST.INVALID.
        Get_Inf_Pars()
        Assert.Equal({"NOHOST.INVALID", "sa", "secreto", "120", strLogo},
                     {strSQLInstanceName, strSQLInstanceUser, strSQLInstancePW, intSQLServerTimeout.ToString, strFileNameLogo})
        Salir(frmX)
    End Sub

    <Fact>
    Public Sub Logo_Flags_Follow_The_File_And_Delete_Clears_It()
        Dim strLogo As String = New_Logo("reps_logo_flags.png")
        Dim frmX As frmMenu = Start_Menu()
        WhenShown(Of frmParametros)(
            Sub(f)
                ' Setting the path alone updates the flags and the preview. An existing picture
                ' shows the green flag and the image; a path to a missing file shows the red flag
                ' and no image.
                f.txtLogo.Text = strLogo
                Assert.True(f.pbxFlagGreenLogo.Visible)
                Assert.False(f.pbxFlagRedLogo.Visible)
                Assert.NotNull(f.pbxLogo.Image)
                f.txtLogo.Text = strLogo & ".missing.png"
                Assert.True(f.pbxFlagRedLogo.Visible)
                Assert.False(f.pbxFlagGreenLogo.Visible)
                Assert.Null(f.pbxLogo.Image)
                ' Delete empties the path, hides both flags and disables itself.
                f.btnDeleteLogo.PerformClick()
                Assert.Equal("", f.txtLogo.Text)
                Assert.False(f.pbxFlagRedLogo.Visible Or f.pbxFlagGreenLogo.Visible)
                Assert.False(f.btnDeleteLogo.Enabled)
                ' Nothing was saved, so leaving asks about unsaved changes; Yes lets the dialog
                ' close, so the click below returns.
                WhenMessageBox("Yes")
                f.btnExitPars.PerformClick()
            End Sub)
        frmX.tsbConfigurar.PerformClick()
        Check()
        Salir(frmX)
    End Sub

    <Fact>
    Public Sub Acerca_Shows_Product_And_Version()
        ' blnLicence starts True, so the assertion below passes only if the handler ran and read
        ' the list as hidden.
        Dim strProduct As String = "", strVersion As String = "", blnLicence As Boolean = True
        Dim frmX As frmMenu = Start_Menu()
        WhenShown(Of frmAbout)(
            Sub(f)
                strProduct = f.lblProducto.Text
                strVersion = f.lblVersion.Text
                blnLicence = f.lstvLicence.Visible
                f.btnExitAbout.PerformClick()
            End Sub)
        frmX.tsbAbout.PerformClick()
        Check()
        Assert.Equal(Application.ProductName, strProduct)
        ' The version text joins a fixed "1.00" to the assembly's ProductVersion in parentheses,
        ' with two spaces after "Versión".
        Assert.Equal("Versión  1.00  (" & Application.ProductVersion & ")", strVersion)
        Assert.False(blnLicence)
        Salir(frmX)
    End Sub

    ''' <summary>Writes a small picture file, as a user's logo, under a lower-case name.</summary>
    Private Shared Function New_Logo(strName As String) As String
        ' The file goes to the temp folder and is overwritten on each run. An 8×8 PNG with one red
        ' pixel is enough to load as an image.
        Dim strLogo As String = IO.Path.Combine(IO.Path.GetTempPath(), strName)
        Using bmpLogo As New Drawing.Bitmap(8, 8)
            bmpLogo.SetPixel(1, 1, Drawing.Color.Red)
            bmpLogo.Save(strLogo, Drawing.Imaging.ImageFormat.Png)
        End Using
        Return strLogo
    End Function

End Class
