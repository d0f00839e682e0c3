<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMenu
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMenu))
        Me.panSoftwareOBSADEX = New System.Windows.Forms.Panel()
        Me.lblObsadex = New System.Windows.Forms.Label()
        Me.lblSoftware = New System.Windows.Forms.Label()
        Me.panEmpresa = New System.Windows.Forms.Panel()
        Me.lblEmpresa2 = New System.Windows.Forms.Label()
        Me.lblEmpresa = New System.Windows.Forms.Label()
        Me.pbxLogo = New System.Windows.Forms.PictureBox()
        Me.tlsMenu = New System.Windows.Forms.ToolStrip()
        Me.tsbConfigurar = New System.Windows.Forms.ToolStripButton()
        Me.tssConfigurar = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbEmpresa = New System.Windows.Forms.ToolStripButton()
        Me.tssEmpresa = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbReportes = New System.Windows.Forms.ToolStripButton()
        Me.tssReportes = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbAbout = New System.Windows.Forms.ToolStripButton()
        Me.tssAbout = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbSalir = New System.Windows.Forms.ToolStripButton()
        Me.lblProcess = New System.Windows.Forms.Label()
        Me.pbxOKDateFromInternet = New System.Windows.Forms.PictureBox()
        Me.lblLicVencida = New System.Windows.Forms.Label()
        Me.tmrLicVencida = New System.Windows.Forms.Timer(Me.components)
        Me.panSoftwareOBSADEX.SuspendLayout()
        Me.panEmpresa.SuspendLayout()
        CType(Me.pbxLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlsMenu.SuspendLayout()
        CType(Me.pbxOKDateFromInternet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panSoftwareOBSADEX
        '
        Me.panSoftwareOBSADEX.Controls.Add(Me.lblObsadex)
        Me.panSoftwareOBSADEX.Controls.Add(Me.lblSoftware)
        Me.panSoftwareOBSADEX.Location = New System.Drawing.Point(424, 70)
        Me.panSoftwareOBSADEX.Name = "panSoftwareOBSADEX"
        Me.panSoftwareOBSADEX.Size = New System.Drawing.Size(82, 30)
        Me.panSoftwareOBSADEX.TabIndex = 3
        '
        'lblObsadex
        '
        Me.lblObsadex.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblObsadex.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblObsadex.Location = New System.Drawing.Point(25, 13)
        Me.lblObsadex.Name = "lblObsadex"
        Me.lblObsadex.Size = New System.Drawing.Size(62, 16)
        Me.lblObsadex.TabIndex = 1
        Me.lblObsadex.Text = "OBSADEX"
        '
        'lblSoftware
        '
        Me.lblSoftware.Font = New System.Drawing.Font("Comic Sans MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSoftware.Location = New System.Drawing.Point(4, 1)
        Me.lblSoftware.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSoftware.Name = "lblSoftware"
        Me.lblSoftware.Size = New System.Drawing.Size(56, 13)
        Me.lblSoftware.TabIndex = 0
        Me.lblSoftware.Text = "Software"
        '
        'panEmpresa
        '
        Me.panEmpresa.Controls.Add(Me.lblEmpresa2)
        Me.panEmpresa.Controls.Add(Me.lblEmpresa)
        Me.panEmpresa.Location = New System.Drawing.Point(93, 70)
        Me.panEmpresa.Name = "panEmpresa"
        Me.panEmpresa.Size = New System.Drawing.Size(320, 30)
        Me.panEmpresa.TabIndex = 2
        '
        'lblEmpresa2
        '
        Me.lblEmpresa2.ForeColor = System.Drawing.Color.Gray
        Me.lblEmpresa2.Location = New System.Drawing.Point(4, 16)
        Me.lblEmpresa2.Name = "lblEmpresa2"
        Me.lblEmpresa2.Size = New System.Drawing.Size(312, 14)
        Me.lblEmpresa2.TabIndex = 1
        Me.lblEmpresa2.Text = "lblEmpresa2"
        Me.lblEmpresa2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblEmpresa
        '
        Me.lblEmpresa.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblEmpresa.Location = New System.Drawing.Point(4, 2)
        Me.lblEmpresa.Name = "lblEmpresa"
        Me.lblEmpresa.Size = New System.Drawing.Size(312, 14)
        Me.lblEmpresa.TabIndex = 0
        Me.lblEmpresa.Text = "lblEmpresa"
        Me.lblEmpresa.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pbxLogo
        '
        Me.pbxLogo.Location = New System.Drawing.Point(2, 70)
        Me.pbxLogo.Name = "pbxLogo"
        Me.pbxLogo.Size = New System.Drawing.Size(77, 29)
        Me.pbxLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxLogo.TabIndex = 5
        Me.pbxLogo.TabStop = False
        '
        'tlsMenu
        '
        Me.tlsMenu.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlsMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbConfigurar, Me.tssConfigurar, Me.tsbEmpresa, Me.tssEmpresa, Me.tsbReportes, Me.tssReportes, Me.tsbAbout, Me.tssAbout, Me.tsbSalir})
        Me.tlsMenu.Location = New System.Drawing.Point(0, 0)
        Me.tlsMenu.Name = "tlsMenu"
        Me.tlsMenu.Size = New System.Drawing.Size(506, 59)
        Me.tlsMenu.Stretch = True
        Me.tlsMenu.TabIndex = 0
        '
        'tsbConfigurar
        '
        Me.tsbConfigurar.AutoSize = False
        Me.tsbConfigurar.AutoToolTip = False
        Me.tsbConfigurar.Image = CType(resources.GetObject("tsbConfigurar.Image"), System.Drawing.Image)
        Me.tsbConfigurar.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.tsbConfigurar.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbConfigurar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbConfigurar.Name = "tsbConfigurar"
        Me.tsbConfigurar.Size = New System.Drawing.Size(68, 56)
        Me.tsbConfigurar.Tag = "1"
        Me.tsbConfigurar.Text = "Configurar"
        Me.tsbConfigurar.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.tsbConfigurar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tssConfigurar
        '
        Me.tssConfigurar.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.tssConfigurar.Name = "tssConfigurar"
        Me.tssConfigurar.Size = New System.Drawing.Size(6, 59)
        '
        'tsbEmpresa
        '
        Me.tsbEmpresa.AutoSize = False
        Me.tsbEmpresa.AutoToolTip = False
        Me.tsbEmpresa.Image = CType(resources.GetObject("tsbEmpresa.Image"), System.Drawing.Image)
        Me.tsbEmpresa.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.tsbEmpresa.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbEmpresa.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEmpresa.Name = "tsbEmpresa"
        Me.tsbEmpresa.Size = New System.Drawing.Size(68, 56)
        Me.tsbEmpresa.Tag = "2"
        Me.tsbEmpresa.Text = "Empresa"
        Me.tsbEmpresa.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.tsbEmpresa.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tssEmpresa
        '
        Me.tssEmpresa.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.tssEmpresa.Name = "tssEmpresa"
        Me.tssEmpresa.Size = New System.Drawing.Size(6, 59)
        '
        'tsbReportes
        '
        Me.tsbReportes.AutoSize = False
        Me.tsbReportes.AutoToolTip = False
        Me.tsbReportes.Image = CType(resources.GetObject("tsbReportes.Image"), System.Drawing.Image)
        Me.tsbReportes.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.tsbReportes.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbReportes.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbReportes.Name = "tsbReportes"
        Me.tsbReportes.Size = New System.Drawing.Size(68, 56)
        Me.tsbReportes.Tag = "3"
        Me.tsbReportes.Text = "Reportes"
        Me.tsbReportes.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.tsbReportes.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tssReportes
        '
        Me.tssReportes.Margin = New System.Windows.Forms.Padding(2, 0, 60, 0)
        Me.tssReportes.Name = "tssReportes"
        Me.tssReportes.Size = New System.Drawing.Size(6, 59)
        '
        'tsbAbout
        '
        Me.tsbAbout.AutoSize = False
        Me.tsbAbout.AutoToolTip = False
        Me.tsbAbout.Image = CType(resources.GetObject("tsbAbout.Image"), System.Drawing.Image)
        Me.tsbAbout.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.tsbAbout.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbAbout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAbout.Name = "tsbAbout"
        Me.tsbAbout.Size = New System.Drawing.Size(68, 56)
        Me.tsbAbout.Tag = "5"
        Me.tsbAbout.Text = "Acerca de"
        Me.tsbAbout.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.tsbAbout.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tssAbout
        '
        Me.tssAbout.Margin = New System.Windows.Forms.Padding(2, 0, 60, 0)
        Me.tssAbout.Name = "tssAbout"
        Me.tssAbout.Size = New System.Drawing.Size(6, 59)
        '
        'tsbSalir
        '
        Me.tsbSalir.AutoSize = False
        Me.tsbSalir.AutoToolTip = False
        Me.tsbSalir.Image = CType(resources.GetObject("tsbSalir.Image"), System.Drawing.Image)
        Me.tsbSalir.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.tsbSalir.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbSalir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSalir.Name = "tsbSalir"
        Me.tsbSalir.Size = New System.Drawing.Size(68, 56)
        Me.tsbSalir.Tag = "6"
        Me.tsbSalir.Text = "Salir"
        Me.tsbSalir.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.tsbSalir.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbSalir.ToolTipText = "Salir"
        '
        'lblProcess
        '
        Me.lblProcess.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcess.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.lblProcess.Location = New System.Drawing.Point(115, 15)
        Me.lblProcess.Name = "lblProcess"
        Me.lblProcess.Size = New System.Drawing.Size(290, 70)
        Me.lblProcess.TabIndex = 1
        Me.lblProcess.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblProcess.Visible = False
        '
        'pbxOKDateFromInternet
        '
        Me.pbxOKDateFromInternet.Image = CType(resources.GetObject("pbxOKDateFromInternet.Image"), System.Drawing.Image)
        Me.pbxOKDateFromInternet.InitialImage = Nothing
        Me.pbxOKDateFromInternet.Location = New System.Drawing.Point(488, 58)
        Me.pbxOKDateFromInternet.Name = "pbxOKDateFromInternet"
        Me.pbxOKDateFromInternet.Size = New System.Drawing.Size(18, 11)
        Me.pbxOKDateFromInternet.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbxOKDateFromInternet.TabIndex = 19
        Me.pbxOKDateFromInternet.TabStop = False
        Me.pbxOKDateFromInternet.Visible = False
        '
        'lblLicVencida
        '
        Me.lblLicVencida.AutoSize = True
        Me.lblLicVencida.BackColor = System.Drawing.Color.Khaki
        Me.lblLicVencida.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLicVencida.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicVencida.ForeColor = System.Drawing.Color.DarkRed
        Me.lblLicVencida.Location = New System.Drawing.Point(1, 48)
        Me.lblLicVencida.Name = "lblLicVencida"
        Me.lblLicVencida.Size = New System.Drawing.Size(129, 18)
        Me.lblLicVencida.TabIndex = 20
        Me.lblLicVencida.Text = "Licencia Vencida"
        Me.lblLicVencida.Visible = False
        '
        'tmrLicVencida
        '
        Me.tmrLicVencida.Interval = 1000
        '
        'frmMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(506, 101)
        Me.Controls.Add(Me.pbxOKDateFromInternet)
        Me.Controls.Add(Me.lblLicVencida)
        Me.Controls.Add(Me.panSoftwareOBSADEX)
        Me.Controls.Add(Me.panEmpresa)
        Me.Controls.Add(Me.pbxLogo)
        Me.Controls.Add(Me.tlsMenu)
        Me.Controls.Add(Me.lblProcess)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMenu"
        Me.Text = "Reportes Comercial Premium"
        Me.panSoftwareOBSADEX.ResumeLayout(False)
        Me.panEmpresa.ResumeLayout(False)
        CType(Me.pbxLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlsMenu.ResumeLayout(False)
        Me.tlsMenu.PerformLayout()
        CType(Me.pbxOKDateFromInternet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents panSoftwareOBSADEX As Panel
    Friend WithEvents lblObsadex As Label
    Friend WithEvents lblSoftware As Label
    Friend WithEvents panEmpresa As Panel
    Friend WithEvents lblEmpresa2 As Label
    Friend WithEvents lblEmpresa As Label
    Friend WithEvents pbxLogo As PictureBox
    Friend WithEvents tlsMenu As ToolStrip
    Friend WithEvents tsbConfigurar As ToolStripButton
    Friend WithEvents tssConfigurar As ToolStripSeparator
    Friend WithEvents tsbEmpresa As ToolStripButton
    Friend WithEvents tssEmpresa As ToolStripSeparator
    Friend WithEvents tsbReportes As ToolStripButton
    Friend WithEvents tssReportes As ToolStripSeparator
    Friend WithEvents tsbAbout As ToolStripButton
    Friend WithEvents tssAbout As ToolStripSeparator
    Friend WithEvents tsbSalir As ToolStripButton
    Friend WithEvents lblProcess As Label
    Friend WithEvents pbxOKDateFromInternet As PictureBox
    Friend WithEvents lblLicVencida As Label
    Friend WithEvents tmrLicVencida As Timer
End Class
