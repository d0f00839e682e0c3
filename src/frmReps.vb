''' <summary>
''' Shows a panel of report buttons, enables each one from its position in the licensed-reports bit
''' string, and opens the clicked report as a modal dialog. Each activation repositions the form
''' from aintMenu_LTHW and refreshes the logo and company labels. User closes are refused unless the
''' exit button set blnExitButton first, and the exit button saves the form's position back into
''' aintMenu_LTHW.
''' </summary>
Public Class frmReps
    Private blnExitButton, blnFirstTime As Boolean

    Public Sub New()
        InitializeComponent()

    End Sub

    Private Sub frmReps_Load(sender As Object, e As EventArgs) Handles Me.Load
        blnExitButton = False : blnFirstTime = True

    End Sub

    Private Sub frmReps_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' it smells of it's flag ...but it works well!
        blnFirstTime = False
        Set_Pos_Form(aintMenu_LTHW, Me, True, False)
        pbxOKDateFromInternet.Visible = blnDateFromInternet
        Set_For_Licenced_Reps()
        Load_Show_Logo(pbxLogo, "", Nothing)
        Show_Empresa()
        panEmpresa.Focus()
    End Sub

    Private Sub frmReps_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' A close by the user is cancelled until btnExitReps sets the flag; other close reasons
        ' are let through.
        If e.CloseReason = CloseReason.UserClosing AndAlso blnExitButton = False Then
            e.Cancel = True
        End If
    End Sub

    Private Sub btnExitReps_Click(sender As Object, e As EventArgs) Handles btnExitReps.Click
        aintMenu_LTHW(1) = Left : aintMenu_LTHW(2) = Top
        blnExitButton = True
        Close()
    End Sub

    Private Sub Reporte_Clicked(sender As Object, e As EventArgs) Handles btnRep101.Click
        Dim frmRep_dlg As Form
        Select Case CInt(CType(sender, Button).Tag)
            Case 101 : frmRep_dlg = New frmRep101
            Case Else
        End Select
        aintReps_LTHW(1) = Left : aintReps_LTHW(2) = Top
        aintReps_LTHW(3) = Height : aintReps_LTHW(4) = Width

        ' Parks the form below the visible work area while the report dialog runs; the saved Left
        ' and Top put it back afterwards.
        Top = Screen.PrimaryScreen.WorkingArea.Height + 200
        frmRep_dlg.ShowDialog()
        frmRep_dlg.Dispose()
        Left = aintReps_LTHW(1) : Top = aintReps_LTHW(2)

    End Sub
    Private Sub Set_For_Licenced_Reps()
        Dim ctlControl As Control
        Dim intRep, intCase As Integer
        Dim blnEnabledButton As Boolean
        For Each ctlControl In panReps.Controls
            If TypeOf ctlControl Is Button Then
                intRep = CInt(CType(ctlControl, Button).Tag)
                ' using next formulae
                ' (did = Int((doc_id - 100) / 100) * 16 + doc_id - Int(doc_id / 100) * 100)
                ' to obtain an iterator for binary positions in rep code
                intCase = (Int((intRep - 100) / 100) * 16) _
                    + intRep - (Int(intRep / 100) * 100)
                ' Positions outside 1 to 80 are not read from the string and leave the button
                ' disabled.
                If intCase >= 1 And intCase <= 80 Then
                    blnEnabledButton = (strGlobalCadeRepsBin.Substring(intCase - 1, 1) = "1")
                Else
                    blnEnabledButton = False
                End If
                CType(ctlControl, Button).Enabled = blnEnabledButton
            End If
        Next
    End Sub
    Private Sub Show_Empresa()
        lblEmpresa.Text = strNameChosenCia
        lblEmpresa2.Text = strSQLInstanceName & "\" & strChosenCia
    End Sub
End Class
