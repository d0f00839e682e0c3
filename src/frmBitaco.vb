''' <summary>
''' Shows a shared log heading and message in a dialog, reading both from mdlGenerales. Load only
''' arms a flag, and the first Activated event does the setup once: it positions the form, fills the
''' text, highlights it when the shared message flag is set, and loads the logo. OK closes the form.
''' </summary>
Public Class frmBitaco
    ''' <summary>
    ''' Set to True on Load and cleared on the first activation, so setup runs once per form
    ''' instance.
    ''' </summary>
    Dim blnFirstTime As Boolean
    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

    End Sub
    Private Sub frmBitaco_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        blnFirstTime = True
    End Sub

    Private Sub frmBitaco_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        '**********************************************************
        'PROPÓSITO:  Inicializar la Forma.
        If blnFirstTime Then
            Dim strPath As String
            Dim iintGif As Short

            ' Cleared before any setup, so later reactivations skip positioning and the text
            ' refill.
            blnFirstTime = False
            '©    >> Localizar formulario.
            Call mdlGenerales.Set_Pos_Form(mdlGenerales.aintBitaco_LTHW, Me, False, True)
            '©    >> Mensaje por Default.
            iintGif = CType(If(mdlGenerales.blnBitacoMsg = True, 3, 0), Short)
            strPath = "Gif_" & Format(iintGif, "000")

            ' When the positioned form reaches below the primary screen's working area, OK is
            ' moved to 4,31 near the form's top.
            If Me.Bottom > Screen.PrimaryScreen.WorkingArea.Height Then
                btnOK.Left = 4
                btnOK.Top = 31
            End If
            '©    >> Mensaje de la Bitácora.
            Me.lblEncBitaco.Text = mdlGenerales.strEncBitaco
            ' The leading line break puts a blank line before the log text.
            Me.txtBitaco.Text = vbCrLf & mdlGenerales.strBitaco
            ''©    >> Mostrar Animated GIF.
            If mdlGenerales.blnBitacoMsg Then
                txtBitaco.BackColor = Color.DarkSeaGreen
                txtBitaco.ForeColor = Color.Black
                txtBitaco.Font = New Font(txtBitaco.Font, FontStyle.Bold)
                ' Resetting the shared flag limits the highlight to this showing only.
                mdlGenerales.blnBitacoMsg = False
            Else
            End If
            '©    >> Mostrar Logotipo del Usuario.
            mdlGenerales.Load_Show_Logo(pbxLogo, "", Nothing)
            btnOK.Focus()
        End If

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
