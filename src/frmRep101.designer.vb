<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRep101
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRep101))
        Me.pbxLogo = New System.Windows.Forms.PictureBox()
        Me.btnExitRep101 = New System.Windows.Forms.Button()
        Me.panEmpresa = New System.Windows.Forms.Panel()
        Me.lblEmpresa2 = New System.Windows.Forms.Label()
        Me.lblEmpresa = New System.Windows.Forms.Label()
        Me.gbxRep101 = New System.Windows.Forms.GroupBox()
        Me.chkDocs = New System.Windows.Forms.CheckBox()
        Me.btnDoProcess = New System.Windows.Forms.Button()
        Me.cboDocModelo = New System.Windows.Forms.ComboBox()
        Me.chklstDocumentos = New System.Windows.Forms.CheckedListBox()
        Me.lblDocumentos = New System.Windows.Forms.Label()
        Me.chkDetaMovs = New System.Windows.Forms.CheckBox()
        Me.lblFecFinString = New System.Windows.Forms.Label()
        Me.dtpFecFin = New System.Windows.Forms.DateTimePicker()
        Me.lblFecFin = New System.Windows.Forms.Label()
        Me.lblFecIniString = New System.Windows.Forms.Label()
        Me.dtpFecIni = New System.Windows.Forms.DateTimePicker()
        Me.lblFecIni = New System.Windows.Forms.Label()
        Me.lblProcess = New System.Windows.Forms.Label()
        Me.btnAbortar = New System.Windows.Forms.Button()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.prgProgress = New System.Windows.Forms.ProgressBar()
        Me.pbxOKDateFromInternet = New System.Windows.Forms.PictureBox()
        CType(Me.pbxLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panEmpresa.SuspendLayout()
        Me.gbxRep101.SuspendLayout()
        CType(Me.pbxOKDateFromInternet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbxLogo
        '
        Me.pbxLogo.Location = New System.Drawing.Point(5, 285)
        Me.pbxLogo.Name = "pbxLogo"
        Me.pbxLogo.Size = New System.Drawing.Size(77, 35)
        Me.pbxLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxLogo.TabIndex = 7
        Me.pbxLogo.TabStop = False
        '
        'btnExitRep101
        '
        Me.btnExitRep101.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnExitRep101.Image = CType(resources.GetObject("btnExitRep101.Image"), System.Drawing.Image)
        Me.btnExitRep101.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExitRep101.Location = New System.Drawing.Point(371, 283)
        Me.btnExitRep101.Name = "btnExitRep101"
        Me.btnExitRep101.Size = New System.Drawing.Size(36, 38)
        Me.btnExitRep101.TabIndex = 3
        Me.btnExitRep101.Text = "Salir"
        Me.btnExitRep101.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExitRep101.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnExitRep101.UseVisualStyleBackColor = False
        '
        'panEmpresa
        '
        Me.panEmpresa.Controls.Add(Me.lblEmpresa2)
        Me.panEmpresa.Controls.Add(Me.lblEmpresa)
        Me.panEmpresa.Location = New System.Drawing.Point(86, 286)
        Me.panEmpresa.Name = "panEmpresa"
        Me.panEmpresa.Size = New System.Drawing.Size(282, 30)
        Me.panEmpresa.TabIndex = 2
        '
        'lblEmpresa2
        '
        Me.lblEmpresa2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmpresa2.ForeColor = System.Drawing.Color.Gray
        Me.lblEmpresa2.Location = New System.Drawing.Point(4, 16)
        Me.lblEmpresa2.Name = "lblEmpresa2"
        Me.lblEmpresa2.Size = New System.Drawing.Size(274, 14)
        Me.lblEmpresa2.TabIndex = 1
        Me.lblEmpresa2.Text = "lblEmpresa2"
        Me.lblEmpresa2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblEmpresa
        '
        Me.lblEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmpresa.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblEmpresa.Location = New System.Drawing.Point(4, 2)
        Me.lblEmpresa.Name = "lblEmpresa"
        Me.lblEmpresa.Size = New System.Drawing.Size(274, 14)
        Me.lblEmpresa.TabIndex = 0
        Me.lblEmpresa.Text = "lblEmpresa"
        Me.lblEmpresa.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'gbxRep101
        '
        Me.gbxRep101.Controls.Add(Me.chkDocs)
        Me.gbxRep101.Controls.Add(Me.btnDoProcess)
        Me.gbxRep101.Controls.Add(Me.cboDocModelo)
        Me.gbxRep101.Controls.Add(Me.chklstDocumentos)
        Me.gbxRep101.Controls.Add(Me.lblDocumentos)
        Me.gbxRep101.Controls.Add(Me.chkDetaMovs)
        Me.gbxRep101.Controls.Add(Me.lblFecFinString)
        Me.gbxRep101.Controls.Add(Me.dtpFecFin)
        Me.gbxRep101.Controls.Add(Me.lblFecFin)
        Me.gbxRep101.Controls.Add(Me.lblFecIniString)
        Me.gbxRep101.Controls.Add(Me.dtpFecIni)
        Me.gbxRep101.Controls.Add(Me.lblFecIni)
        Me.gbxRep101.Location = New System.Drawing.Point(5, 8)
        Me.gbxRep101.Name = "gbxRep101"
        Me.gbxRep101.Size = New System.Drawing.Size(400, 270)
        Me.gbxRep101.TabIndex = 0
        Me.gbxRep101.TabStop = False
        Me.gbxRep101.Text = "Documentos"
        '
        'chkDocs
        '
        Me.chkDocs.AutoSize = True
        Me.chkDocs.Location = New System.Drawing.Point(196, 30)
        Me.chkDocs.Name = "chkDocs"
        Me.chkDocs.Size = New System.Drawing.Size(15, 14)
        Me.chkDocs.TabIndex = 9
        Me.chkDocs.UseVisualStyleBackColor = True
        '
        'btnDoProcess
        '
        Me.btnDoProcess.BackColor = System.Drawing.SystemColors.Control
        Me.btnDoProcess.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDoProcess.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDoProcess.Image = CType(resources.GetObject("btnDoProcess.Image"), System.Drawing.Image)
        Me.btnDoProcess.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDoProcess.Location = New System.Drawing.Point(57, 231)
        Me.btnDoProcess.Name = "btnDoProcess"
        Me.btnDoProcess.Size = New System.Drawing.Size(86, 30)
        Me.btnDoProcess.TabIndex = 11
        Me.btnDoProcess.Text = "Procesar"
        Me.btnDoProcess.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnDoProcess.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnDoProcess.UseVisualStyleBackColor = False
        '
        'cboDocModelo
        '
        Me.cboDocModelo.BackColor = System.Drawing.SystemColors.Window
        Me.cboDocModelo.DropDownHeight = 172
        Me.cboDocModelo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDocModelo.DropDownWidth = 175
        Me.cboDocModelo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cboDocModelo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDocModelo.FormattingEnabled = True
        Me.cboDocModelo.IntegralHeight = False
        Me.cboDocModelo.Location = New System.Drawing.Point(212, 26)
        Me.cboDocModelo.Name = "cboDocModelo"
        Me.cboDocModelo.Size = New System.Drawing.Size(184, 21)
        Me.cboDocModelo.TabIndex = 8
        '
        'chklstDocumentos
        '
        Me.chklstDocumentos.CheckOnClick = True
        Me.chklstDocumentos.FormattingEnabled = True
        Me.chklstDocumentos.Location = New System.Drawing.Point(196, 47)
        Me.chklstDocumentos.Name = "chklstDocumentos"
        Me.chklstDocumentos.Size = New System.Drawing.Size(200, 214)
        Me.chklstDocumentos.TabIndex = 10
        '
        'lblDocumentos
        '
        Me.lblDocumentos.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblDocumentos.Location = New System.Drawing.Point(196, 12)
        Me.lblDocumentos.Name = "lblDocumentos"
        Me.lblDocumentos.Size = New System.Drawing.Size(200, 14)
        Me.lblDocumentos.TabIndex = 7
        Me.lblDocumentos.Text = "Documentos"
        Me.lblDocumentos.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'chkDetaMovs
        '
        Me.chkDetaMovs.AutoSize = True
        Me.chkDetaMovs.Location = New System.Drawing.Point(10, 120)
        Me.chkDetaMovs.Name = "chkDetaMovs"
        Me.chkDetaMovs.Size = New System.Drawing.Size(152, 17)
        Me.chkDetaMovs.TabIndex = 6
        Me.chkDetaMovs.Text = "Incluir Detalle Movimientos"
        Me.chkDetaMovs.UseVisualStyleBackColor = True
        '
        'lblFecFinString
        '
        Me.lblFecFinString.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblFecFinString.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFecFinString.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFecFinString.Location = New System.Drawing.Point(90, 83)
        Me.lblFecFinString.Name = "lblFecFinString"
        Me.lblFecFinString.Size = New System.Drawing.Size(100, 20)
        Me.lblFecFinString.TabIndex = 5
        Me.lblFecFinString.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'dtpFecFin
        '
        Me.dtpFecFin.CustomFormat = "dd/MM/yyyy"
        Me.dtpFecFin.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFecFin.Location = New System.Drawing.Point(10, 83)
        Me.dtpFecFin.MaxDate = New Date(2100, 12, 31, 0, 0, 0, 0)
        Me.dtpFecFin.MinDate = New Date(1980, 1, 1, 0, 0, 0, 0)
        Me.dtpFecFin.Name = "dtpFecFin"
        Me.dtpFecFin.Size = New System.Drawing.Size(80, 20)
        Me.dtpFecFin.TabIndex = 4
        '
        'lblFecFin
        '
        Me.lblFecFin.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblFecFin.Location = New System.Drawing.Point(10, 69)
        Me.lblFecFin.Name = "lblFecFin"
        Me.lblFecFin.Size = New System.Drawing.Size(180, 14)
        Me.lblFecFin.TabIndex = 3
        Me.lblFecFin.Text = "Fecha Final"
        Me.lblFecFin.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblFecIniString
        '
        Me.lblFecIniString.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblFecIniString.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFecIniString.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFecIniString.Location = New System.Drawing.Point(90, 35)
        Me.lblFecIniString.Name = "lblFecIniString"
        Me.lblFecIniString.Size = New System.Drawing.Size(100, 20)
        Me.lblFecIniString.TabIndex = 2
        Me.lblFecIniString.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'dtpFecIni
        '
        Me.dtpFecIni.CustomFormat = "dd/MM/yyyy"
        Me.dtpFecIni.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFecIni.Location = New System.Drawing.Point(10, 35)
        Me.dtpFecIni.MaxDate = New Date(2100, 12, 31, 0, 0, 0, 0)
        Me.dtpFecIni.MinDate = New Date(1980, 1, 1, 0, 0, 0, 0)
        Me.dtpFecIni.Name = "dtpFecIni"
        Me.dtpFecIni.Size = New System.Drawing.Size(80, 20)
        Me.dtpFecIni.TabIndex = 1
        '
        'lblFecIni
        '
        Me.lblFecIni.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblFecIni.Location = New System.Drawing.Point(10, 21)
        Me.lblFecIni.Name = "lblFecIni"
        Me.lblFecIni.Size = New System.Drawing.Size(180, 14)
        Me.lblFecIni.TabIndex = 0
        Me.lblFecIni.Text = "Fecha Inicial"
        Me.lblFecIni.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblProcess
        '
        Me.lblProcess.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcess.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.lblProcess.Location = New System.Drawing.Point(15, 120)
        Me.lblProcess.Name = "lblProcess"
        Me.lblProcess.Size = New System.Drawing.Size(380, 70)
        Me.lblProcess.TabIndex = 1
        Me.lblProcess.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblProcess.Visible = False
        '
        'btnAbortar
        '
        Me.btnAbortar.Image = CType(resources.GetObject("btnAbortar.Image"), System.Drawing.Image)
        Me.btnAbortar.Location = New System.Drawing.Point(182, 180)
        Me.btnAbortar.Name = "btnAbortar"
        Me.btnAbortar.Size = New System.Drawing.Size(46, 40)
        Me.btnAbortar.TabIndex = 4
        Me.btnAbortar.UseVisualStyleBackColor = True
        Me.btnAbortar.Visible = False
        '
        'lblProgress
        '
        Me.lblProgress.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblProgress.ForeColor = System.Drawing.Color.Teal
        Me.lblProgress.Location = New System.Drawing.Point(20, 120)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(370, 15)
        Me.lblProgress.TabIndex = 5
        Me.lblProgress.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblProgress.Visible = False
        '
        'prgProgress
        '
        Me.prgProgress.Location = New System.Drawing.Point(20, 100)
        Me.prgProgress.Name = "prgProgress"
        Me.prgProgress.Size = New System.Drawing.Size(370, 10)
        Me.prgProgress.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.prgProgress.TabIndex = 6
        Me.prgProgress.Visible = False
        '
        'pbxOKDateFromInternet
        '
        Me.pbxOKDateFromInternet.Image = CType(resources.GetObject("pbxOKDateFromInternet.Image"), System.Drawing.Image)
        Me.pbxOKDateFromInternet.InitialImage = Nothing
        Me.pbxOKDateFromInternet.Location = New System.Drawing.Point(389, 1)
        Me.pbxOKDateFromInternet.Name = "pbxOKDateFromInternet"
        Me.pbxOKDateFromInternet.Size = New System.Drawing.Size(18, 11)
        Me.pbxOKDateFromInternet.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbxOKDateFromInternet.TabIndex = 21
        Me.pbxOKDateFromInternet.TabStop = False
        Me.pbxOKDateFromInternet.Visible = False
        '
        'frmRep101
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnExitRep101
        Me.ClientSize = New System.Drawing.Size(409, 321)
        Me.Controls.Add(Me.gbxRep101)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.btnAbortar)
        Me.Controls.Add(Me.pbxOKDateFromInternet)
        Me.Controls.Add(Me.panEmpresa)
        Me.Controls.Add(Me.btnExitRep101)
        Me.Controls.Add(Me.pbxLogo)
        Me.Controls.Add(Me.lblProcess)
        Me.Controls.Add(Me.prgProgress)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmRep101"
        Me.Text = "Reportes Comercial Premium"
        CType(Me.pbxLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panEmpresa.ResumeLayout(False)
        Me.gbxRep101.ResumeLayout(False)
        Me.gbxRep101.PerformLayout()
        CType(Me.pbxOKDateFromInternet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pbxLogo As PictureBox
    Friend WithEvents btnExitRep101 As Button
    Friend WithEvents panEmpresa As Panel
    Friend WithEvents lblEmpresa2 As Label
    Friend WithEvents lblEmpresa As Label
    Friend WithEvents gbxRep101 As GroupBox
    Friend WithEvents lblFecIni As Label
    Friend WithEvents dtpFecIni As DateTimePicker
    Friend WithEvents lblFecIniString As Label
    Friend WithEvents lblFecFinString As Label
    Friend WithEvents dtpFecFin As DateTimePicker
    Friend WithEvents lblFecFin As Label
    Friend WithEvents chkDetaMovs As CheckBox
    Friend WithEvents lblDocumentos As Label
    Friend WithEvents chklstDocumentos As CheckedListBox
    Friend WithEvents cboDocModelo As ComboBox
    Friend WithEvents lblProcess As Label
    Friend WithEvents btnAbortar As Button
    Friend WithEvents lblProgress As Label
    Friend WithEvents prgProgress As ProgressBar
    Friend WithEvents pbxOKDateFromInternet As PictureBox
    Friend WithEvents btnDoProcess As Button
    Friend WithEvents chkDocs As CheckBox
End Class
