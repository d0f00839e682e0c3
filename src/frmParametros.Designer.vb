<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmParametros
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParametros))
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New System.Windows.Forms.ListViewItem.ListViewSubItem() {New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "Licencia", System.Drawing.SystemColors.WindowText, System.Drawing.SystemColors.Window, New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))), New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "Licencia Anual", System.Drawing.Color.DarkOliveGreen, System.Drawing.SystemColors.Window, New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte)))}, -1)
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New System.Windows.Forms.ListViewItem.ListViewSubItem() {New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "Usuarios", System.Drawing.SystemColors.WindowText, System.Drawing.SystemColors.Window, New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))), New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "Multiusuario", System.Drawing.Color.DarkOliveGreen, System.Drawing.SystemColors.Window, New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte)))}, -1)
        Dim ListViewItem3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New System.Windows.Forms.ListViewItem.ListViewSubItem() {New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "Empresas", System.Drawing.SystemColors.WindowText, System.Drawing.SystemColors.Window, New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))), New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "Multiempresa", System.Drawing.Color.DarkOliveGreen, System.Drawing.SystemColors.Window, New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte)))}, -1)
        Dim ListViewItem4 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New System.Windows.Forms.ListViewItem.ListViewSubItem() {New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "Instancia", System.Drawing.SystemColors.WindowText, System.Drawing.SystemColors.Window, New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))), New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "", System.Drawing.Color.DarkOliveGreen, System.Drawing.SystemColors.Window, New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte)))}, -1)
        Dim ListViewItem5 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New System.Windows.Forms.ListViewItem.ListViewSubItem() {New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "GUID", System.Drawing.SystemColors.WindowText, System.Drawing.SystemColors.Window, New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))), New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "", System.Drawing.Color.DarkOliveGreen, System.Drawing.SystemColors.Window, New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte)))}, -1)
        Dim ListViewItem6 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New System.Windows.Forms.ListViewItem.ListViewSubItem() {New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "Cod Activación", System.Drawing.SystemColors.WindowText, System.Drawing.SystemColors.Window, New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))), New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "", System.Drawing.Color.DarkOliveGreen, System.Drawing.SystemColors.Window, New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte)))}, -1)
        Dim ListViewItem7 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New System.Windows.Forms.ListViewItem.ListViewSubItem() {New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "Lote", System.Drawing.SystemColors.WindowText, System.Drawing.SystemColors.Window, New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))), New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "", System.Drawing.Color.DarkOliveGreen, System.Drawing.SystemColors.Window, New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte)))}, -1)
        Dim ListViewItem8 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New System.Windows.Forms.ListViewItem.ListViewSubItem() {New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "Compra", System.Drawing.SystemColors.WindowText, System.Drawing.SystemColors.Window, New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))), New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "", System.Drawing.Color.DarkOliveGreen, System.Drawing.SystemColors.Window, New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte)))}, -1)
        Dim ListViewItem9 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New System.Windows.Forms.ListViewItem.ListViewSubItem() {New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "Días Restantes", System.Drawing.SystemColors.WindowText, System.Drawing.SystemColors.Window, New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))), New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "", System.Drawing.Color.DarkOliveGreen, System.Drawing.SystemColors.Window, New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte)))}, -1)
        Dim ListViewItem10 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New System.Windows.Forms.ListViewItem.ListViewSubItem() {New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "Vencimiento", System.Drawing.SystemColors.WindowText, System.Drawing.SystemColors.Window, New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))), New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "", System.Drawing.Color.DarkOliveGreen, System.Drawing.SystemColors.Window, New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte)))}, -1)
        Dim ListViewItem11 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"Reps/Procs"}, -1, System.Drawing.SystemColors.WindowText, System.Drawing.Color.Empty, New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte)))
        Me.gbxParametros = New System.Windows.Forms.GroupBox()
        Me.gbxLicence = New System.Windows.Forms.GroupBox()
        Me.btnRefreshInstanceLic = New System.Windows.Forms.Button()
        Me.lblSQLInstanceLic = New System.Windows.Forms.Label()
        Me.txtSQLInstanceLic = New System.Windows.Forms.TextBox()
        Me.lblGUIDLic = New System.Windows.Forms.Label()
        Me.txtGUIDLic = New System.Windows.Forms.TextBox()
        Me.panActivarLic = New System.Windows.Forms.Panel()
        Me.btnActivarLic = New System.Windows.Forms.Button()
        Me.pbxFlagGreenLic = New System.Windows.Forms.PictureBox()
        Me.pbxFlagRedLic = New System.Windows.Forms.PictureBox()
        Me.pbxLicenceSaved = New System.Windows.Forms.PictureBox()
        Me.txtCopyRightCode = New System.Windows.Forms.TextBox()
        Me.lblCopyRightCode = New System.Windows.Forms.Label()
        Me.lblLicVencida = New System.Windows.Forms.Label()
        Me.lstvLicence = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.gbxLogo = New System.Windows.Forms.GroupBox()
        Me.pbxFlagGreenLogo = New System.Windows.Forms.PictureBox()
        Me.btnDeleteLogo = New System.Windows.Forms.Button()
        Me.txtLogo = New System.Windows.Forms.TextBox()
        Me.btnFindLogo = New System.Windows.Forms.Button()
        Me.pbxFlagRedLogo = New System.Windows.Forms.PictureBox()
        Me.gbxSQLServer = New System.Windows.Forms.GroupBox()
        Me.txtSQLUser = New System.Windows.Forms.TextBox()
        Me.txtTimeout = New System.Windows.Forms.TextBox()
        Me.lblTimeout = New System.Windows.Forms.Label()
        Me.txtSQLPassword = New System.Windows.Forms.TextBox()
        Me.lblSQLPassword = New System.Windows.Forms.Label()
        Me.lblSQLUser = New System.Windows.Forms.Label()
        Me.txtSQLInstance = New System.Windows.Forms.TextBox()
        Me.btnFindInstance = New System.Windows.Forms.Button()
        Me.lblSQLInstance = New System.Windows.Forms.Label()
        Me.btnTestConnect = New System.Windows.Forms.Button()
        Me.btnSavePars = New System.Windows.Forms.Button()
        Me.btnExitPars = New System.Windows.Forms.Button()
        Me.pbxLogo = New System.Windows.Forms.PictureBox()
        Me.ofdLogo = New System.Windows.Forms.OpenFileDialog()
        Me.lblProcess = New System.Windows.Forms.Label()
        Me.gbxSelectInstance = New System.Windows.Forms.GroupBox()
        Me.btnSelectInstanceCancel = New System.Windows.Forms.Button()
        Me.btnSelectInstanceOK = New System.Windows.Forms.Button()
        Me.lstInstance = New System.Windows.Forms.ListBox()
        Me.pbxOKDateFromInternet = New System.Windows.Forms.PictureBox()
        Me.tmrLicVencida = New System.Windows.Forms.Timer(Me.components)
        Me.gbxParametros.SuspendLayout()
        Me.gbxLicence.SuspendLayout()
        Me.panActivarLic.SuspendLayout()
        CType(Me.pbxFlagGreenLic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxFlagRedLic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxLicenceSaved, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxLogo.SuspendLayout()
        CType(Me.pbxFlagGreenLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxFlagRedLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxSQLServer.SuspendLayout()
        CType(Me.pbxLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxSelectInstance.SuspendLayout()
        CType(Me.pbxOKDateFromInternet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbxParametros
        '
        Me.gbxParametros.Controls.Add(Me.gbxLicence)
        Me.gbxParametros.Controls.Add(Me.gbxLogo)
        Me.gbxParametros.Controls.Add(Me.gbxSQLServer)
        Me.gbxParametros.Location = New System.Drawing.Point(2, 5)
        Me.gbxParametros.Name = "gbxParametros"
        Me.gbxParametros.Size = New System.Drawing.Size(432, 262)
        Me.gbxParametros.TabIndex = 0
        Me.gbxParametros.TabStop = False
        Me.gbxParametros.Text = "Parámetros"
        '
        'gbxLicence
        '
        Me.gbxLicence.Controls.Add(Me.btnRefreshInstanceLic)
        Me.gbxLicence.Controls.Add(Me.lblSQLInstanceLic)
        Me.gbxLicence.Controls.Add(Me.txtSQLInstanceLic)
        Me.gbxLicence.Controls.Add(Me.lblGUIDLic)
        Me.gbxLicence.Controls.Add(Me.txtGUIDLic)
        Me.gbxLicence.Controls.Add(Me.panActivarLic)
        Me.gbxLicence.Controls.Add(Me.lblLicVencida)
        Me.gbxLicence.Controls.Add(Me.lstvLicence)
        Me.gbxLicence.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxLicence.ForeColor = System.Drawing.Color.DarkGreen
        Me.gbxLicence.Location = New System.Drawing.Point(5, 81)
        Me.gbxLicence.Name = "gbxLicence"
        Me.gbxLicence.Size = New System.Drawing.Size(422, 122)
        Me.gbxLicence.TabIndex = 1
        Me.gbxLicence.TabStop = False
        Me.gbxLicence.Text = "Licencia"
        '
        'btnRefreshInstanceLic
        '
        Me.btnRefreshInstanceLic.Image = CType(resources.GetObject("btnRefreshInstanceLic.Image"), System.Drawing.Image)
        Me.btnRefreshInstanceLic.Location = New System.Drawing.Point(3, 20)
        Me.btnRefreshInstanceLic.Name = "btnRefreshInstanceLic"
        Me.btnRefreshInstanceLic.Size = New System.Drawing.Size(24, 34)
        Me.btnRefreshInstanceLic.TabIndex = 24
        Me.btnRefreshInstanceLic.UseVisualStyleBackColor = True
        '
        'lblSQLInstanceLic
        '
        Me.lblSQLInstanceLic.BackColor = System.Drawing.Color.Gainsboro
        Me.lblSQLInstanceLic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSQLInstanceLic.ForeColor = System.Drawing.Color.DimGray
        Me.lblSQLInstanceLic.Location = New System.Drawing.Point(27, 20)
        Me.lblSQLInstanceLic.Name = "lblSQLInstanceLic"
        Me.lblSQLInstanceLic.Size = New System.Drawing.Size(50, 14)
        Me.lblSQLInstanceLic.TabIndex = 0
        Me.lblSQLInstanceLic.Text = "Instancia"
        '
        'txtSQLInstanceLic
        '
        Me.txtSQLInstanceLic.BackColor = System.Drawing.SystemColors.Control
        Me.txtSQLInstanceLic.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSQLInstanceLic.Location = New System.Drawing.Point(77, 18)
        Me.txtSQLInstanceLic.MaxLength = 200
        Me.txtSQLInstanceLic.Name = "txtSQLInstanceLic"
        Me.txtSQLInstanceLic.ReadOnly = True
        Me.txtSQLInstanceLic.Size = New System.Drawing.Size(340, 18)
        Me.txtSQLInstanceLic.TabIndex = 1
        Me.txtSQLInstanceLic.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblGUIDLic
        '
        Me.lblGUIDLic.BackColor = System.Drawing.Color.Gainsboro
        Me.lblGUIDLic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGUIDLic.ForeColor = System.Drawing.Color.DimGray
        Me.lblGUIDLic.Location = New System.Drawing.Point(27, 40)
        Me.lblGUIDLic.Name = "lblGUIDLic"
        Me.lblGUIDLic.Size = New System.Drawing.Size(50, 14)
        Me.lblGUIDLic.TabIndex = 2
        Me.lblGUIDLic.Text = "GUID"
        '
        'txtGUIDLic
        '
        Me.txtGUIDLic.BackColor = System.Drawing.SystemColors.Control
        Me.txtGUIDLic.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGUIDLic.Location = New System.Drawing.Point(77, 38)
        Me.txtGUIDLic.MaxLength = 200
        Me.txtGUIDLic.Name = "txtGUIDLic"
        Me.txtGUIDLic.ReadOnly = True
        Me.txtGUIDLic.Size = New System.Drawing.Size(340, 18)
        Me.txtGUIDLic.TabIndex = 3
        Me.txtGUIDLic.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'panActivarLic
        '
        Me.panActivarLic.Controls.Add(Me.btnActivarLic)
        Me.panActivarLic.Controls.Add(Me.pbxFlagGreenLic)
        Me.panActivarLic.Controls.Add(Me.pbxFlagRedLic)
        Me.panActivarLic.Controls.Add(Me.pbxLicenceSaved)
        Me.panActivarLic.Controls.Add(Me.txtCopyRightCode)
        Me.panActivarLic.Controls.Add(Me.lblCopyRightCode)
        Me.panActivarLic.Location = New System.Drawing.Point(3, 58)
        Me.panActivarLic.Name = "panActivarLic"
        Me.panActivarLic.Size = New System.Drawing.Size(414, 56)
        Me.panActivarLic.TabIndex = 19
        Me.panActivarLic.Visible = False
        '
        'btnActivarLic
        '
        Me.btnActivarLic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnActivarLic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnActivarLic.Image = CType(resources.GetObject("btnActivarLic.Image"), System.Drawing.Image)
        Me.btnActivarLic.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnActivarLic.Location = New System.Drawing.Point(185, 24)
        Me.btnActivarLic.Name = "btnActivarLic"
        Me.btnActivarLic.Size = New System.Drawing.Size(115, 24)
        Me.btnActivarLic.TabIndex = 6
        Me.btnActivarLic.Text = "Activar Licencia"
        Me.btnActivarLic.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnActivarLic.UseVisualStyleBackColor = False
        Me.btnActivarLic.Visible = False
        '
        'pbxFlagGreenLic
        '
        Me.pbxFlagGreenLic.Image = CType(resources.GetObject("pbxFlagGreenLic.Image"), System.Drawing.Image)
        Me.pbxFlagGreenLic.Location = New System.Drawing.Point(305, 24)
        Me.pbxFlagGreenLic.Name = "pbxFlagGreenLic"
        Me.pbxFlagGreenLic.Size = New System.Drawing.Size(24, 24)
        Me.pbxFlagGreenLic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbxFlagGreenLic.TabIndex = 21
        Me.pbxFlagGreenLic.TabStop = False
        Me.pbxFlagGreenLic.Visible = False
        '
        'pbxFlagRedLic
        '
        Me.pbxFlagRedLic.Image = CType(resources.GetObject("pbxFlagRedLic.Image"), System.Drawing.Image)
        Me.pbxFlagRedLic.Location = New System.Drawing.Point(305, 24)
        Me.pbxFlagRedLic.Name = "pbxFlagRedLic"
        Me.pbxFlagRedLic.Size = New System.Drawing.Size(24, 24)
        Me.pbxFlagRedLic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbxFlagRedLic.TabIndex = 23
        Me.pbxFlagRedLic.TabStop = False
        Me.pbxFlagRedLic.Visible = False
        '
        'pbxLicenceSaved
        '
        Me.pbxLicenceSaved.Image = CType(resources.GetObject("pbxLicenceSaved.Image"), System.Drawing.Image)
        Me.pbxLicenceSaved.Location = New System.Drawing.Point(381, 22)
        Me.pbxLicenceSaved.Name = "pbxLicenceSaved"
        Me.pbxLicenceSaved.Size = New System.Drawing.Size(32, 32)
        Me.pbxLicenceSaved.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbxLicenceSaved.TabIndex = 22
        Me.pbxLicenceSaved.TabStop = False
        Me.pbxLicenceSaved.Visible = False
        '
        'txtCopyRightCode
        '
        Me.txtCopyRightCode.BackColor = System.Drawing.SystemColors.Window
        Me.txtCopyRightCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCopyRightCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCopyRightCode.Location = New System.Drawing.Point(74, 0)
        Me.txtCopyRightCode.MaxLength = 200
        Me.txtCopyRightCode.Name = "txtCopyRightCode"
        Me.txtCopyRightCode.Size = New System.Drawing.Size(340, 18)
        Me.txtCopyRightCode.TabIndex = 5
        Me.txtCopyRightCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblCopyRightCode
        '
        Me.lblCopyRightCode.BackColor = System.Drawing.Color.Gainsboro
        Me.lblCopyRightCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyRightCode.ForeColor = System.Drawing.Color.DimGray
        Me.lblCopyRightCode.Location = New System.Drawing.Point(24, 2)
        Me.lblCopyRightCode.Name = "lblCopyRightCode"
        Me.lblCopyRightCode.Size = New System.Drawing.Size(50, 14)
        Me.lblCopyRightCode.TabIndex = 4
        Me.lblCopyRightCode.Text = "Código"
        '
        'lblLicVencida
        '
        Me.lblLicVencida.AutoSize = True
        Me.lblLicVencida.BackColor = System.Drawing.Color.Khaki
        Me.lblLicVencida.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLicVencida.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicVencida.ForeColor = System.Drawing.Color.DarkRed
        Me.lblLicVencida.Location = New System.Drawing.Point(143, 116)
        Me.lblLicVencida.Name = "lblLicVencida"
        Me.lblLicVencida.Size = New System.Drawing.Size(136, 20)
        Me.lblLicVencida.TabIndex = 8
        Me.lblLicVencida.Text = "Licencia Vencida"
        Me.lblLicVencida.Visible = False
        '
        'lstvLicence
        '
        Me.lstvLicence.BackColor = System.Drawing.SystemColors.Window
        Me.lstvLicence.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lstvLicence.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstvLicence.FullRowSelect = True
        Me.lstvLicence.GridLines = True
        Me.lstvLicence.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstvLicence.HideSelection = False
        ListViewItem1.UseItemStyleForSubItems = False
        ListViewItem2.UseItemStyleForSubItems = False
        ListViewItem3.UseItemStyleForSubItems = False
        ListViewItem4.UseItemStyleForSubItems = False
        ListViewItem5.UseItemStyleForSubItems = False
        ListViewItem6.UseItemStyleForSubItems = False
        ListViewItem7.UseItemStyleForSubItems = False
        ListViewItem8.UseItemStyleForSubItems = False
        ListViewItem9.UseItemStyleForSubItems = False
        ListViewItem10.UseItemStyleForSubItems = False
        ListViewItem11.UseItemStyleForSubItems = False
        Me.lstvLicence.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2, ListViewItem3, ListViewItem4, ListViewItem5, ListViewItem6, ListViewItem7, ListViewItem8, ListViewItem9, ListViewItem10, ListViewItem11})
        Me.lstvLicence.Location = New System.Drawing.Point(5, 115)
        Me.lstvLicence.MultiSelect = False
        Me.lstvLicence.Name = "lstvLicence"
        Me.lstvLicence.Size = New System.Drawing.Size(412, 106)
        Me.lstvLicence.TabIndex = 7
        Me.lstvLicence.UseCompatibleStateImageBehavior = False
        Me.lstvLicence.View = System.Windows.Forms.View.Details
        Me.lstvLicence.Visible = False
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "ColTitle"
        Me.ColumnHeader1.Width = 90
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "ColValue"
        Me.ColumnHeader2.Width = 274
        '
        'gbxLogo
        '
        Me.gbxLogo.Controls.Add(Me.pbxFlagGreenLogo)
        Me.gbxLogo.Controls.Add(Me.btnDeleteLogo)
        Me.gbxLogo.Controls.Add(Me.txtLogo)
        Me.gbxLogo.Controls.Add(Me.btnFindLogo)
        Me.gbxLogo.Controls.Add(Me.pbxFlagRedLogo)
        Me.gbxLogo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxLogo.ForeColor = System.Drawing.Color.DarkGreen
        Me.gbxLogo.Location = New System.Drawing.Point(5, 205)
        Me.gbxLogo.Name = "gbxLogo"
        Me.gbxLogo.Size = New System.Drawing.Size(422, 50)
        Me.gbxLogo.TabIndex = 2
        Me.gbxLogo.TabStop = False
        Me.gbxLogo.Text = "Logo"
        '
        'pbxFlagGreenLogo
        '
        Me.pbxFlagGreenLogo.Image = CType(resources.GetObject("pbxFlagGreenLogo.Image"), System.Drawing.Image)
        Me.pbxFlagGreenLogo.Location = New System.Drawing.Point(371, 21)
        Me.pbxFlagGreenLogo.Name = "pbxFlagGreenLogo"
        Me.pbxFlagGreenLogo.Size = New System.Drawing.Size(22, 18)
        Me.pbxFlagGreenLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbxFlagGreenLogo.TabIndex = 3
        Me.pbxFlagGreenLogo.TabStop = False
        Me.pbxFlagGreenLogo.Visible = False
        '
        'btnDeleteLogo
        '
        Me.btnDeleteLogo.Image = CType(resources.GetObject("btnDeleteLogo.Image"), System.Drawing.Image)
        Me.btnDeleteLogo.Location = New System.Drawing.Point(395, 20)
        Me.btnDeleteLogo.Name = "btnDeleteLogo"
        Me.btnDeleteLogo.Size = New System.Drawing.Size(22, 20)
        Me.btnDeleteLogo.TabIndex = 2
        Me.btnDeleteLogo.UseVisualStyleBackColor = True
        '
        'txtLogo
        '
        Me.txtLogo.BackColor = System.Drawing.SystemColors.Control
        Me.txtLogo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLogo.Location = New System.Drawing.Point(28, 20)
        Me.txtLogo.Name = "txtLogo"
        Me.txtLogo.ReadOnly = True
        Me.txtLogo.Size = New System.Drawing.Size(340, 20)
        Me.txtLogo.TabIndex = 1
        '
        'btnFindLogo
        '
        Me.btnFindLogo.Image = CType(resources.GetObject("btnFindLogo.Image"), System.Drawing.Image)
        Me.btnFindLogo.Location = New System.Drawing.Point(5, 19)
        Me.btnFindLogo.Name = "btnFindLogo"
        Me.btnFindLogo.Size = New System.Drawing.Size(22, 22)
        Me.btnFindLogo.TabIndex = 0
        Me.btnFindLogo.UseVisualStyleBackColor = True
        '
        'pbxFlagRedLogo
        '
        Me.pbxFlagRedLogo.Image = CType(resources.GetObject("pbxFlagRedLogo.Image"), System.Drawing.Image)
        Me.pbxFlagRedLogo.Location = New System.Drawing.Point(371, 21)
        Me.pbxFlagRedLogo.Name = "pbxFlagRedLogo"
        Me.pbxFlagRedLogo.Size = New System.Drawing.Size(22, 18)
        Me.pbxFlagRedLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbxFlagRedLogo.TabIndex = 4
        Me.pbxFlagRedLogo.TabStop = False
        Me.pbxFlagRedLogo.Visible = False
        '
        'gbxSQLServer
        '
        Me.gbxSQLServer.Controls.Add(Me.txtSQLUser)
        Me.gbxSQLServer.Controls.Add(Me.txtTimeout)
        Me.gbxSQLServer.Controls.Add(Me.lblTimeout)
        Me.gbxSQLServer.Controls.Add(Me.txtSQLPassword)
        Me.gbxSQLServer.Controls.Add(Me.lblSQLPassword)
        Me.gbxSQLServer.Controls.Add(Me.lblSQLUser)
        Me.gbxSQLServer.Controls.Add(Me.txtSQLInstance)
        Me.gbxSQLServer.Controls.Add(Me.btnFindInstance)
        Me.gbxSQLServer.Controls.Add(Me.lblSQLInstance)
        Me.gbxSQLServer.Controls.Add(Me.btnTestConnect)
        Me.gbxSQLServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxSQLServer.ForeColor = System.Drawing.Color.DarkGreen
        Me.gbxSQLServer.Location = New System.Drawing.Point(5, 15)
        Me.gbxSQLServer.Name = "gbxSQLServer"
        Me.gbxSQLServer.Size = New System.Drawing.Size(422, 64)
        Me.gbxSQLServer.TabIndex = 0
        Me.gbxSQLServer.TabStop = False
        Me.gbxSQLServer.Text = "SQL Server"
        '
        'txtSQLUser
        '
        Me.txtSQLUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSQLUser.Location = New System.Drawing.Point(75, 40)
        Me.txtSQLUser.MaxLength = 200
        Me.txtSQLUser.Name = "txtSQLUser"
        Me.txtSQLUser.Size = New System.Drawing.Size(60, 18)
        Me.txtSQLUser.TabIndex = 4
        '
        'txtTimeout
        '
        Me.txtTimeout.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTimeout.Location = New System.Drawing.Point(386, 40)
        Me.txtTimeout.MaxLength = 4
        Me.txtTimeout.Name = "txtTimeout"
        Me.txtTimeout.Size = New System.Drawing.Size(32, 18)
        Me.txtTimeout.TabIndex = 8
        Me.txtTimeout.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblTimeout
        '
        Me.lblTimeout.BackColor = System.Drawing.Color.Gainsboro
        Me.lblTimeout.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeout.ForeColor = System.Drawing.Color.DimGray
        Me.lblTimeout.Location = New System.Drawing.Point(266, 42)
        Me.lblTimeout.Name = "lblTimeout"
        Me.lblTimeout.Size = New System.Drawing.Size(120, 14)
        Me.lblTimeout.TabIndex = 7
        Me.lblTimeout.Text = "Timeout (120-3600) seg"
        '
        'txtSQLPassword
        '
        Me.txtSQLPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSQLPassword.Location = New System.Drawing.Point(168, 40)
        Me.txtSQLPassword.MaxLength = 200
        Me.txtSQLPassword.Name = "txtSQLPassword"
        Me.txtSQLPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSQLPassword.Size = New System.Drawing.Size(90, 18)
        Me.txtSQLPassword.TabIndex = 6
        '
        'lblSQLPassword
        '
        Me.lblSQLPassword.BackColor = System.Drawing.Color.Gainsboro
        Me.lblSQLPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSQLPassword.ForeColor = System.Drawing.Color.DimGray
        Me.lblSQLPassword.Location = New System.Drawing.Point(143, 42)
        Me.lblSQLPassword.Name = "lblSQLPassword"
        Me.lblSQLPassword.Size = New System.Drawing.Size(25, 14)
        Me.lblSQLPassword.TabIndex = 5
        Me.lblSQLPassword.Text = "Pw"
        '
        'lblSQLUser
        '
        Me.lblSQLUser.BackColor = System.Drawing.Color.Gainsboro
        Me.lblSQLUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSQLUser.ForeColor = System.Drawing.Color.DimGray
        Me.lblSQLUser.Location = New System.Drawing.Point(25, 42)
        Me.lblSQLUser.Name = "lblSQLUser"
        Me.lblSQLUser.Size = New System.Drawing.Size(50, 14)
        Me.lblSQLUser.TabIndex = 3
        Me.lblSQLUser.Text = "Usuario"
        '
        'txtSQLInstance
        '
        Me.txtSQLInstance.BackColor = System.Drawing.SystemColors.Window
        Me.txtSQLInstance.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSQLInstance.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSQLInstance.Location = New System.Drawing.Point(75, 20)
        Me.txtSQLInstance.MaxLength = 200
        Me.txtSQLInstance.Name = "txtSQLInstance"
        Me.txtSQLInstance.Size = New System.Drawing.Size(296, 18)
        Me.txtSQLInstance.TabIndex = 2
        '
        'btnFindInstance
        '
        Me.btnFindInstance.Image = CType(resources.GetObject("btnFindInstance.Image"), System.Drawing.Image)
        Me.btnFindInstance.Location = New System.Drawing.Point(5, 18)
        Me.btnFindInstance.Name = "btnFindInstance"
        Me.btnFindInstance.Size = New System.Drawing.Size(22, 22)
        Me.btnFindInstance.TabIndex = 1
        Me.btnFindInstance.UseVisualStyleBackColor = True
        '
        'lblSQLInstance
        '
        Me.lblSQLInstance.BackColor = System.Drawing.Color.Gainsboro
        Me.lblSQLInstance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSQLInstance.ForeColor = System.Drawing.Color.DimGray
        Me.lblSQLInstance.Location = New System.Drawing.Point(25, 22)
        Me.lblSQLInstance.Name = "lblSQLInstance"
        Me.lblSQLInstance.Size = New System.Drawing.Size(50, 14)
        Me.lblSQLInstance.TabIndex = 0
        Me.lblSQLInstance.Text = "Instancia"
        '
        'btnTestConnect
        '
        Me.btnTestConnect.Enabled = False
        Me.btnTestConnect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestConnect.ForeColor = System.Drawing.Color.DimGray
        Me.btnTestConnect.Image = CType(resources.GetObject("btnTestConnect.Image"), System.Drawing.Image)
        Me.btnTestConnect.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnTestConnect.Location = New System.Drawing.Point(371, 18)
        Me.btnTestConnect.Name = "btnTestConnect"
        Me.btnTestConnect.Size = New System.Drawing.Size(48, 22)
        Me.btnTestConnect.TabIndex = 9
        Me.btnTestConnect.Text = "   Test"
        Me.btnTestConnect.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnTestConnect.UseVisualStyleBackColor = True
        '
        'btnSavePars
        '
        Me.btnSavePars.Image = CType(resources.GetObject("btnSavePars.Image"), System.Drawing.Image)
        Me.btnSavePars.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSavePars.Location = New System.Drawing.Point(2, 269)
        Me.btnSavePars.Name = "btnSavePars"
        Me.btnSavePars.Size = New System.Drawing.Size(54, 36)
        Me.btnSavePars.TabIndex = 1
        Me.btnSavePars.Text = "Guardar"
        Me.btnSavePars.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSavePars.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnSavePars.UseVisualStyleBackColor = False
        '
        'btnExitPars
        '
        Me.btnExitPars.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnExitPars.Image = CType(resources.GetObject("btnExitPars.Image"), System.Drawing.Image)
        Me.btnExitPars.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExitPars.Location = New System.Drawing.Point(396, 269)
        Me.btnExitPars.Name = "btnExitPars"
        Me.btnExitPars.Size = New System.Drawing.Size(41, 36)
        Me.btnExitPars.TabIndex = 2
        Me.btnExitPars.Text = "Salir"
        Me.btnExitPars.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExitPars.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnExitPars.UseVisualStyleBackColor = False
        '
        'pbxLogo
        '
        Me.pbxLogo.Location = New System.Drawing.Point(175, 269)
        Me.pbxLogo.Name = "pbxLogo"
        Me.pbxLogo.Size = New System.Drawing.Size(95, 36)
        Me.pbxLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxLogo.TabIndex = 3
        Me.pbxLogo.TabStop = False
        '
        'lblProcess
        '
        Me.lblProcess.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblProcess.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcess.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.lblProcess.Location = New System.Drawing.Point(10, 100)
        Me.lblProcess.Name = "lblProcess"
        Me.lblProcess.Size = New System.Drawing.Size(422, 80)
        Me.lblProcess.TabIndex = 4
        Me.lblProcess.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblProcess.Visible = False
        '
        'gbxSelectInstance
        '
        Me.gbxSelectInstance.Controls.Add(Me.btnSelectInstanceCancel)
        Me.gbxSelectInstance.Controls.Add(Me.btnSelectInstanceOK)
        Me.gbxSelectInstance.Controls.Add(Me.lstInstance)
        Me.gbxSelectInstance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxSelectInstance.ForeColor = System.Drawing.Color.DimGray
        Me.gbxSelectInstance.Location = New System.Drawing.Point(41, 53)
        Me.gbxSelectInstance.Name = "gbxSelectInstance"
        Me.gbxSelectInstance.Size = New System.Drawing.Size(360, 169)
        Me.gbxSelectInstance.TabIndex = 5
        Me.gbxSelectInstance.TabStop = False
        Me.gbxSelectInstance.Text = "Seleccione Instancia (SQL Server)"
        Me.gbxSelectInstance.Visible = False
        '
        'btnSelectInstanceCancel
        '
        Me.btnSelectInstanceCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectInstanceCancel.Image = CType(resources.GetObject("btnSelectInstanceCancel.Image"), System.Drawing.Image)
        Me.btnSelectInstanceCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSelectInstanceCancel.Location = New System.Drawing.Point(331, 144)
        Me.btnSelectInstanceCancel.Name = "btnSelectInstanceCancel"
        Me.btnSelectInstanceCancel.Size = New System.Drawing.Size(25, 22)
        Me.btnSelectInstanceCancel.TabIndex = 2
        Me.btnSelectInstanceCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSelectInstanceCancel.UseVisualStyleBackColor = True
        '
        'btnSelectInstanceOK
        '
        Me.btnSelectInstanceOK.Enabled = False
        Me.btnSelectInstanceOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectInstanceOK.Image = CType(resources.GetObject("btnSelectInstanceOK.Image"), System.Drawing.Image)
        Me.btnSelectInstanceOK.Location = New System.Drawing.Point(5, 144)
        Me.btnSelectInstanceOK.Name = "btnSelectInstanceOK"
        Me.btnSelectInstanceOK.Size = New System.Drawing.Size(25, 22)
        Me.btnSelectInstanceOK.TabIndex = 1
        Me.btnSelectInstanceOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSelectInstanceOK.UseVisualStyleBackColor = True
        '
        'lstInstance
        '
        Me.lstInstance.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lstInstance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstInstance.ForeColor = System.Drawing.Color.SteelBlue
        Me.lstInstance.FormattingEnabled = True
        Me.lstInstance.ItemHeight = 15
        Me.lstInstance.Location = New System.Drawing.Point(5, 20)
        Me.lstInstance.Name = "lstInstance"
        Me.lstInstance.Size = New System.Drawing.Size(350, 124)
        Me.lstInstance.TabIndex = 0
        '
        'pbxOKDateFromInternet
        '
        Me.pbxOKDateFromInternet.Image = CType(resources.GetObject("pbxOKDateFromInternet.Image"), System.Drawing.Image)
        Me.pbxOKDateFromInternet.InitialImage = Nothing
        Me.pbxOKDateFromInternet.Location = New System.Drawing.Point(416, 0)
        Me.pbxOKDateFromInternet.Name = "pbxOKDateFromInternet"
        Me.pbxOKDateFromInternet.Size = New System.Drawing.Size(18, 11)
        Me.pbxOKDateFromInternet.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbxOKDateFromInternet.TabIndex = 18
        Me.pbxOKDateFromInternet.TabStop = False
        Me.pbxOKDateFromInternet.Visible = False
        '
        'tmrLicVencida
        '
        Me.tmrLicVencida.Interval = 1000
        '
        'frmParametros
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnExitPars
        Me.ClientSize = New System.Drawing.Size(439, 305)
        Me.Controls.Add(Me.pbxOKDateFromInternet)
        Me.Controls.Add(Me.pbxLogo)
        Me.Controls.Add(Me.btnExitPars)
        Me.Controls.Add(Me.btnSavePars)
        Me.Controls.Add(Me.gbxParametros)
        Me.Controls.Add(Me.lblProcess)
        Me.Controls.Add(Me.gbxSelectInstance)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmParametros"
        Me.Text = "Reportes Comercial Premium"
        Me.gbxParametros.ResumeLayout(False)
        Me.gbxLicence.ResumeLayout(False)
        Me.gbxLicence.PerformLayout()
        Me.panActivarLic.ResumeLayout(False)
        Me.panActivarLic.PerformLayout()
        CType(Me.pbxFlagGreenLic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxFlagRedLic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxLicenceSaved, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxLogo.ResumeLayout(False)
        Me.gbxLogo.PerformLayout()
        CType(Me.pbxFlagGreenLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxFlagRedLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxSQLServer.ResumeLayout(False)
        Me.gbxSQLServer.PerformLayout()
        CType(Me.pbxLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxSelectInstance.ResumeLayout(False)
        CType(Me.pbxOKDateFromInternet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gbxParametros As GroupBox
    Friend WithEvents gbxSQLServer As GroupBox
    Friend WithEvents btnTestConnect As Button
    Friend WithEvents lblSQLInstance As Label
    Friend WithEvents btnFindInstance As Button
    Friend WithEvents txtSQLInstance As TextBox
    Friend WithEvents lblSQLUser As Label
    Friend WithEvents txtSQLPassword As TextBox
    Friend WithEvents lblSQLPassword As Label
    Friend WithEvents lblTimeout As Label
    Friend WithEvents txtTimeout As TextBox
    Friend WithEvents btnSavePars As Button
    Friend WithEvents btnExitPars As Button
    Friend WithEvents pbxLogo As PictureBox
    Friend WithEvents gbxLogo As GroupBox
    Friend WithEvents btnFindLogo As Button
    Friend WithEvents txtLogo As TextBox
    Friend WithEvents btnDeleteLogo As Button
    Friend WithEvents pbxFlagGreenLogo As PictureBox
    Friend WithEvents pbxFlagRedLogo As PictureBox
    Friend WithEvents ofdLogo As OpenFileDialog
    Friend WithEvents lblProcess As Label
    Friend WithEvents gbxSelectInstance As GroupBox
    Friend WithEvents lstInstance As ListBox
    Friend WithEvents btnSelectInstanceOK As Button
    Friend WithEvents btnSelectInstanceCancel As Button
    Friend WithEvents gbxLicence As GroupBox
    Friend WithEvents txtSQLUser As TextBox
    Friend WithEvents lblCopyRightCode As Label
    Friend WithEvents txtCopyRightCode As TextBox
    Friend WithEvents txtGUIDLic As TextBox
    Friend WithEvents lblGUIDLic As Label
    Friend WithEvents pbxLicenceSaved As PictureBox
    Friend WithEvents pbxFlagGreenLic As PictureBox
    Friend WithEvents btnActivarLic As Button
    Friend WithEvents pbxFlagRedLic As PictureBox
    Friend WithEvents lstvLicence As ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents lblLicVencida As Label
    Friend WithEvents pbxOKDateFromInternet As PictureBox
    Friend WithEvents txtSQLInstanceLic As TextBox
    Friend WithEvents lblSQLInstanceLic As Label
    Friend WithEvents btnRefreshInstanceLic As Button
    Friend WithEvents tmrLicVencida As Timer
    Friend WithEvents panActivarLic As Panel
End Class
