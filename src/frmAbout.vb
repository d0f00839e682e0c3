''' <summary>
''' About window that, on first activation only, positions itself from aintMenu_LTHW and fills the
''' product, version and contact text. When blnCopyRight is set, it grows to show a licence list. If
''' the licence is also not current, a warning label jumps to random spots over that list on each
''' timer tick. User-initiated closes are cancelled unless they come from the exit button, which
''' first saves the window position back into aintMenu_LTHW.
''' </summary>
Public Class frmAbout

  ''' <summary>
  ''' Set only by the exit button, so FormClosing can tell that close apart from others that also
  ''' report UserClosing, such as the title-bar close box.
  ''' </summary>
  Private blnExitButton As Boolean
  ''' <summary>
  ''' Activated fires each time the window regains focus, so this flag keeps the setup from
  ''' repeating and from growing the form again.
  ''' </summary>
  Private blnFirstTime As Boolean

  ''' <summary>
  ''' The TopPos pair are exclusive upper bounds for the label's random offset: list size minus
  ''' label size. For example, a 300-wide list and a 120-wide label give X offsets 0 to 179, keeping
  ''' the label inside the list.
  ''' </summary>
  Private intTopPosX As Integer
  Private intTopPosY As Integer
  Private intBasePosX As Integer
  Private intBasePosY As Integer

  ''' <summary>
  ''' Created only when the warning timer is enabled, so Tick never runs without it.
  ''' </summary>
  Private rndRandom As Random

  '---------------------------------------------------------------------------------------
  ' procedure : frmAbout_Load
  ' DateTime  : 23/08/2011 13:51
  '---------------------------------------------------------------------------------------
  Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    Me.blnExitButton = False
    Me.blnFirstTime = True
  End Sub  ' frmAbout_Load 

  '---------------------------------------------------------------------------------------
  ' procedure : frmAbout_Activated
  ' DateTime  : 23/08/2011 13:51
  '---------------------------------------------------------------------------------------
  Private Sub frmAbout_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
    If Me.blnFirstTime Then
      Me.blnFirstTime = False
      ' Set_Pos_Form reads the same array the exit button writes, so the window can reopen where
      ' it was left.
      Set_Pos_Form(aintMenu_LTHW, Me, True, False)
      Me.pbxOKDateFromInternet.Visible = blnDateFromInternet
      Me.lblProducto.Text = Application.ProductName
      Me.lblVersion.Text = "Versión  " & strReps_Comercial_Prem_Version & Space(2) & "(" & Application.ProductVersion & ")"
      Me.txtPRIDALIN.Text = "Lic. Marta Ibarra Solís" &
                Chr(13) & Chr(10) & Chr(13) & Chr(10) & "  of:(555)0100000" &
                Chr(13) & Chr(10) & "  contacto@consultoria.example" &
                Chr(13) & Chr(10) & "  mibarra@correo.example"
      Me.txtOBSADEX.Text = "Ing. Tomás Ledesma" &
                Chr(13) & Chr(10) & Chr(13) & Chr(10) & "  tledesma@correo.example" &
                Chr(13) & Chr(10) & "  tledesma@proveedor.example"
      If blnCopyRight Then Me.Show_Licence()
      Load_Show_Logo(Me.pbxLogo, "", Nothing)
      Me.Set_Licencia_Vencida()
      Me.btnExitAbout.Focus()
    End If
  End Sub  ' frmAbout_Activated

  '---------------------------------------------------------------------------------------
  ' procedure : frmAbout_FormClosing
  ' DateTime  : 23/08/2011 13:51
  '---------------------------------------------------------------------------------------
  Private Sub frmAbout_FormClosing(ByVal sender As System.Object,
                                  ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    ' Form.Close() called from code also reports UserClosing, which is why the flag, not the
    ' reason alone, decides.
    If (e.CloseReason = CloseReason.UserClosing) Then
      If Not Me.blnExitButton Then
        e.Cancel = True
      End If
    End If
  End Sub  ' frmAbout_FormClosing

  '---------------------------------------------------------------------------------------
  ' procedure : btnExitAbout_Click
  ' DateTime  : 23/08/2011 13:52
  '---------------------------------------------------------------------------------------
  Private Sub btnExitAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExitAbout.Click
    ' Indices 1 and 2 hold left and top; the flag must be set before Close() or the close is
    ' cancelled.
    aintMenu_LTHW(1) = Me.Left
    aintMenu_LTHW(2) = Me.Top
    Me.blnExitButton = True
    Me.Close()
  End Sub  ' btnExitAbout_Click 

  '---------------------------------------------------------------------------------------
  ' procedure : Show_Licence
  ' DateTime  : 23/08/2011 13:52
  '---------------------------------------------------------------------------------------
  Private Sub Show_Licence()
    Dim intNewHeight As Integer
    Me.lstvLicence.Visible = True
    ' Every control below the list moves down by its height. With a 150-high list, the form grows
    ' by 150 and the logo, icon and button each shift 150 down.
    intNewHeight = Me.lstvLicence.Size.Height
    Me.Size = New Size(Width:=Me.Size.Width, Height:=Me.Size.Height + intNewHeight)
    Me.pbxLogo.Location = New Point(X:=Me.pbxLogo.Location.X, Y:=Me.pbxLogo.Location.Y + intNewHeight)
    Me.pbxOKDateFromInternet.Location = New Point(X:=Me.pbxOKDateFromInternet.Location.X,
                                                  Y:=Me.pbxOKDateFromInternet.Location.Y + intNewHeight)
    Me.btnExitAbout.Location = New Point(X:=Me.btnExitAbout.Location.X, Y:=Me.btnExitAbout.Location.Y + intNewHeight)
    Set_Info_Licence(Me.lstvLicence)
  End Sub  ' Show_Licence

  Private Sub Set_Licencia_Vencida()
    ' Starts from the hidden, stopped state, so the warning appears only when the licence is shown
    ' and not current.
    Me.lblLicVencida.Visible = False
    Me.tmrLicVencida.Enabled = False
    If blnCopyRight Then
      If Not blnVigenteLicence Then
        With Me.lstvLicence
          Me.intTopPosX = .Size.Width - Me.lblLicVencida.Size.Width
          Me.intBasePosX = .Location.X
          Me.intTopPosY = .Size.Height - Me.lblLicVencida.Size.Height
          Me.intBasePosY = .Location.Y
        End With
        Me.lblLicVencida.Visible = True
        Me.tmrLicVencida.Enabled = True
        Me.rndRandom = New Random()
      End If
    End If
  End Sub

  ''' <summary>
  ''' Random.Next excludes its upper bound, so each tick picks a new point whose offset stays
  ''' strictly below the TopPos limits.
  ''' </summary>
  Private Sub tmrLicVencida_Tick(sender As Object, e As EventArgs) Handles tmrLicVencida.Tick
    Me.lblLicVencida.Location = New Point(Me.intBasePosX + Me.rndRandom.Next(0, Me.intTopPosX),
                                          Me.intBasePosY + Me.rndRandom.Next(0, Me.intTopPosY))
  End Sub

End Class
