<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChooseCia
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChooseCia))
        Me.btnExitCia = New System.Windows.Forms.Button()
        Me.pbxLogo = New System.Windows.Forms.PictureBox()
        Me.gbxChooseCia = New System.Windows.Forms.GroupBox()
        Me.lstEmpresas2 = New System.Windows.Forms.ListBox()
        Me.lblProcess = New System.Windows.Forms.Label()
        Me.lstEmpresas = New System.Windows.Forms.ListBox()
        Me.pbxOKDateFromInternet = New System.Windows.Forms.PictureBox()
        CType(Me.pbxLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxChooseCia.SuspendLayout()
        CType(Me.pbxOKDateFromInternet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnExitCia
        '
        Me.btnExitCia.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnExitCia.Image = CType(resources.GetObject("btnExitCia.Image"), System.Drawing.Image)
        Me.btnExitCia.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExitCia.Location = New System.Drawing.Point(272, 307)
        Me.btnExitCia.Name = "btnExitCia"
        Me.btnExitCia.Size = New System.Drawing.Size(36, 38)
        Me.btnExitCia.TabIndex = 1
        Me.btnExitCia.Text = "Salir"
        Me.btnExitCia.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExitCia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnExitCia.UseVisualStyleBackColor = False
        '
        'pbxLogo
        '
        Me.pbxLogo.Location = New System.Drawing.Point(5, 310)
        Me.pbxLogo.Name = "pbxLogo"
        Me.pbxLogo.Size = New System.Drawing.Size(77, 35)
        Me.pbxLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxLogo.TabIndex = 6
        Me.pbxLogo.TabStop = False
        '
        'gbxChooseCia
        '
        Me.gbxChooseCia.Controls.Add(Me.lstEmpresas2)
        Me.gbxChooseCia.Controls.Add(Me.lblProcess)
        Me.gbxChooseCia.Controls.Add(Me.lstEmpresas)
        Me.gbxChooseCia.Location = New System.Drawing.Point(2, 8)
        Me.gbxChooseCia.Name = "gbxChooseCia"
        Me.gbxChooseCia.Size = New System.Drawing.Size(306, 296)
        Me.gbxChooseCia.TabIndex = 0
        Me.gbxChooseCia.TabStop = False
        Me.gbxChooseCia.Text = "Seleccionar Empresa"
        '
        'lstEmpresas2
        '
        Me.lstEmpresas2.FormattingEnabled = True
        Me.lstEmpresas2.Location = New System.Drawing.Point(124, 68)
        Me.lstEmpresas2.Name = "lstEmpresas2"
        Me.lstEmpresas2.Size = New System.Drawing.Size(114, 30)
        Me.lstEmpresas2.TabIndex = 2
        Me.lstEmpresas2.TabStop = False
        Me.lstEmpresas2.Visible = False
        '
        'lblProcess
        '
        Me.lblProcess.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcess.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.lblProcess.Location = New System.Drawing.Point(8, 100)
        Me.lblProcess.Name = "lblProcess"
        Me.lblProcess.Size = New System.Drawing.Size(290, 70)
        Me.lblProcess.TabIndex = 1
        Me.lblProcess.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblProcess.Visible = False
        '
        'lstEmpresas
        '
        Me.lstEmpresas.FormattingEnabled = True
        Me.lstEmpresas.Location = New System.Drawing.Point(8, 20)
        Me.lstEmpresas.Name = "lstEmpresas"
        Me.lstEmpresas.Size = New System.Drawing.Size(290, 264)
        Me.lstEmpresas.TabIndex = 0
        '
        'pbxOKDateFromInternet
        '
        Me.pbxOKDateFromInternet.Image = CType(resources.GetObject("pbxOKDateFromInternet.Image"), System.Drawing.Image)
        Me.pbxOKDateFromInternet.InitialImage = Nothing
        Me.pbxOKDateFromInternet.Location = New System.Drawing.Point(290, 0)
        Me.pbxOKDateFromInternet.Name = "pbxOKDateFromInternet"
        Me.pbxOKDateFromInternet.Size = New System.Drawing.Size(18, 11)
        Me.pbxOKDateFromInternet.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbxOKDateFromInternet.TabIndex = 21
        Me.pbxOKDateFromInternet.TabStop = False
        Me.pbxOKDateFromInternet.Visible = False
        '
        'frmChooseCia
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnExitCia
        Me.ClientSize = New System.Drawing.Size(310, 346)
        Me.Controls.Add(Me.pbxOKDateFromInternet)
        Me.Controls.Add(Me.gbxChooseCia)
        Me.Controls.Add(Me.pbxLogo)
        Me.Controls.Add(Me.btnExitCia)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmChooseCia"
        Me.Text = "Reportes Comercial Premium"
        CType(Me.pbxLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxChooseCia.ResumeLayout(False)
        CType(Me.pbxOKDateFromInternet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnExitCia As Button
    Friend WithEvents pbxLogo As PictureBox
    Friend WithEvents gbxChooseCia As GroupBox
    Friend WithEvents lstEmpresas As ListBox
    Friend WithEvents lblProcess As Label
    Friend WithEvents lstEmpresas2 As ListBox
    Friend WithEvents pbxOKDateFromInternet As PictureBox
End Class
