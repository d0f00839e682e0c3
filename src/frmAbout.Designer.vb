<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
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
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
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
    Me.btnExitAbout = New System.Windows.Forms.Button()
    Me.lblProducto = New System.Windows.Forms.Label()
    Me.lblVersion = New System.Windows.Forms.Label()
    Me.gbxPRIDALIN = New System.Windows.Forms.GroupBox()
    Me.pbxPRIDALIN = New System.Windows.Forms.PictureBox()
    Me.txtPRIDALIN = New System.Windows.Forms.TextBox()
    Me.gbxOBSADEX = New System.Windows.Forms.GroupBox()
    Me.pbxOBSADEX = New System.Windows.Forms.PictureBox()
    Me.txtOBSADEX = New System.Windows.Forms.TextBox()
    Me.pbxLogo = New System.Windows.Forms.PictureBox()
    Me.lblLicVencida = New System.Windows.Forms.Label()
    Me.lstvLicence = New System.Windows.Forms.ListView()
    Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.pbxOKDateFromInternet = New System.Windows.Forms.PictureBox()
    Me.tmrLicVencida = New System.Windows.Forms.Timer(Me.components)
    Me.gbxPRIDALIN.SuspendLayout()
    CType(Me.pbxPRIDALIN, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.gbxOBSADEX.SuspendLayout()
    CType(Me.pbxOBSADEX, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.pbxLogo, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.pbxOKDateFromInternet, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'btnExitAbout
    '
    Me.btnExitAbout.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.btnExitAbout.Image = CType(resources.GetObject("btnExitAbout.Image"), System.Drawing.Image)
    Me.btnExitAbout.ImageAlign = System.Drawing.ContentAlignment.TopCenter
    Me.btnExitAbout.Location = New System.Drawing.Point(380, 208)
    Me.btnExitAbout.Name = "btnExitAbout"
    Me.btnExitAbout.Size = New System.Drawing.Size(36, 38)
    Me.btnExitAbout.TabIndex = 4
    Me.btnExitAbout.Text = "Salir"
    Me.btnExitAbout.TextAlign = System.Drawing.ContentAlignment.BottomCenter
    Me.btnExitAbout.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
    Me.btnExitAbout.UseVisualStyleBackColor = False
    '
    'lblProducto
    '
    Me.lblProducto.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblProducto.Location = New System.Drawing.Point(5, 9)
    Me.lblProducto.Name = "lblProducto"
    Me.lblProducto.Size = New System.Drawing.Size(410, 22)
    Me.lblProducto.TabIndex = 0
    Me.lblProducto.Text = "Producto"
    Me.lblProducto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblVersion
    '
    Me.lblVersion.Location = New System.Drawing.Point(5, 36)
    Me.lblVersion.Name = "lblVersion"
    Me.lblVersion.Size = New System.Drawing.Size(410, 12)
    Me.lblVersion.TabIndex = 1
    Me.lblVersion.Text = "Versión"
    Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.BottomCenter
    '
    'gbxPRIDALIN
    '
    Me.gbxPRIDALIN.Controls.Add(Me.pbxPRIDALIN)
    Me.gbxPRIDALIN.Controls.Add(Me.txtPRIDALIN)
    Me.gbxPRIDALIN.ForeColor = System.Drawing.Color.Gray
    Me.gbxPRIDALIN.Location = New System.Drawing.Point(5, 55)
    Me.gbxPRIDALIN.Name = "gbxPRIDALIN"
    Me.gbxPRIDALIN.Size = New System.Drawing.Size(200, 145)
    Me.gbxPRIDALIN.TabIndex = 2
    Me.gbxPRIDALIN.TabStop = False
    Me.gbxPRIDALIN.Text = "Know-how"
    '
    'pbxPRIDALIN
    '
    Me.pbxPRIDALIN.Image = CType(resources.GetObject("pbxPRIDALIN.Image"), System.Drawing.Image)
    Me.pbxPRIDALIN.InitialImage = Nothing
    Me.pbxPRIDALIN.Location = New System.Drawing.Point(33, 82)
    Me.pbxPRIDALIN.Name = "pbxPRIDALIN"
    Me.pbxPRIDALIN.Size = New System.Drawing.Size(135, 56)
    Me.pbxPRIDALIN.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
    Me.pbxPRIDALIN.TabIndex = 1
    Me.pbxPRIDALIN.TabStop = False
    '
    'txtPRIDALIN
    '
    Me.txtPRIDALIN.BackColor = System.Drawing.SystemColors.Control
    Me.txtPRIDALIN.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.txtPRIDALIN.Location = New System.Drawing.Point(8, 16)
    Me.txtPRIDALIN.Multiline = True
    Me.txtPRIDALIN.Name = "txtPRIDALIN"
    Me.txtPRIDALIN.ReadOnly = True
    Me.txtPRIDALIN.Size = New System.Drawing.Size(185, 66)
    Me.txtPRIDALIN.TabIndex = 0
    Me.txtPRIDALIN.TabStop = False
    '
    'gbxOBSADEX
    '
    Me.gbxOBSADEX.Controls.Add(Me.pbxOBSADEX)
    Me.gbxOBSADEX.Controls.Add(Me.txtOBSADEX)
    Me.gbxOBSADEX.ForeColor = System.Drawing.Color.Gray
    Me.gbxOBSADEX.Location = New System.Drawing.Point(214, 55)
    Me.gbxOBSADEX.Name = "gbxOBSADEX"
    Me.gbxOBSADEX.Size = New System.Drawing.Size(200, 145)
    Me.gbxOBSADEX.TabIndex = 3
    Me.gbxOBSADEX.TabStop = False
    Me.gbxOBSADEX.Text = "Desarrollo del Software"
    '
    'pbxOBSADEX
    '
    Me.pbxOBSADEX.Image = CType(resources.GetObject("pbxOBSADEX.Image"), System.Drawing.Image)
    Me.pbxOBSADEX.InitialImage = Nothing
    Me.pbxOBSADEX.Location = New System.Drawing.Point(33, 82)
    Me.pbxOBSADEX.Name = "pbxOBSADEX"
    Me.pbxOBSADEX.Size = New System.Drawing.Size(135, 56)
    Me.pbxOBSADEX.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
    Me.pbxOBSADEX.TabIndex = 1
    Me.pbxOBSADEX.TabStop = False
    '
    'txtOBSADEX
    '
    Me.txtOBSADEX.BackColor = System.Drawing.SystemColors.Control
    Me.txtOBSADEX.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.txtOBSADEX.Location = New System.Drawing.Point(8, 16)
    Me.txtOBSADEX.Multiline = True
    Me.txtOBSADEX.Name = "txtOBSADEX"
    Me.txtOBSADEX.ReadOnly = True
    Me.txtOBSADEX.Size = New System.Drawing.Size(185, 66)
    Me.txtOBSADEX.TabIndex = 0
    Me.txtOBSADEX.TabStop = False
    '
    'pbxLogo
    '
    Me.pbxLogo.Location = New System.Drawing.Point(5, 210)
    Me.pbxLogo.Name = "pbxLogo"
    Me.pbxLogo.Size = New System.Drawing.Size(77, 35)
    Me.pbxLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
    Me.pbxLogo.TabIndex = 5
    Me.pbxLogo.TabStop = False
    '
    'lblLicVencida
    '
    Me.lblLicVencida.AutoSize = True
    Me.lblLicVencida.BackColor = System.Drawing.Color.Khaki
    Me.lblLicVencida.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblLicVencida.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblLicVencida.ForeColor = System.Drawing.Color.DarkRed
    Me.lblLicVencida.Location = New System.Drawing.Point(143, 208)
    Me.lblLicVencida.Name = "lblLicVencida"
    Me.lblLicVencida.Size = New System.Drawing.Size(136, 20)
    Me.lblLicVencida.TabIndex = 10
    Me.lblLicVencida.Text = "Licencia Vencida"
    Me.lblLicVencida.Visible = False
    '
    'lstvLicence
    '
    Me.lstvLicence.BackColor = System.Drawing.SystemColors.Window
    Me.lstvLicence.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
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
    Me.lstvLicence.Location = New System.Drawing.Point(5, 207)
    Me.lstvLicence.MultiSelect = False
    Me.lstvLicence.Name = "lstvLicence"
    Me.lstvLicence.Size = New System.Drawing.Size(412, 106)
    Me.lstvLicence.TabIndex = 9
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
    'pbxOKDateFromInternet
    '
    Me.pbxOKDateFromInternet.Image = CType(resources.GetObject("pbxOKDateFromInternet.Image"), System.Drawing.Image)
    Me.pbxOKDateFromInternet.InitialImage = Nothing
    Me.pbxOKDateFromInternet.Location = New System.Drawing.Point(398, 1)
    Me.pbxOKDateFromInternet.Name = "pbxOKDateFromInternet"
    Me.pbxOKDateFromInternet.Size = New System.Drawing.Size(18, 11)
    Me.pbxOKDateFromInternet.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
    Me.pbxOKDateFromInternet.TabIndex = 19
    Me.pbxOKDateFromInternet.TabStop = False
    Me.pbxOKDateFromInternet.Visible = False
    '
    'tmrLicVencida
    '
    Me.tmrLicVencida.Interval = 1000
    '
    'frmAbout
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.btnExitAbout
    Me.ClientSize = New System.Drawing.Size(420, 246)
    Me.Controls.Add(Me.pbxOKDateFromInternet)
    Me.Controls.Add(Me.lblLicVencida)
    Me.Controls.Add(Me.pbxLogo)
    Me.Controls.Add(Me.gbxOBSADEX)
    Me.Controls.Add(Me.gbxPRIDALIN)
    Me.Controls.Add(Me.lblVersion)
    Me.Controls.Add(Me.lblProducto)
    Me.Controls.Add(Me.btnExitAbout)
    Me.Controls.Add(Me.lstvLicence)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmAbout"
    Me.Text = "Reportes Comercial Premium"
    Me.gbxPRIDALIN.ResumeLayout(False)
    Me.gbxPRIDALIN.PerformLayout()
    CType(Me.pbxPRIDALIN, System.ComponentModel.ISupportInitialize).EndInit()
    Me.gbxOBSADEX.ResumeLayout(False)
    Me.gbxOBSADEX.PerformLayout()
    CType(Me.pbxOBSADEX, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.pbxLogo, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.pbxOKDateFromInternet, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents btnExitAbout As Button
  Friend WithEvents lblProducto As Label
  Friend WithEvents lblVersion As Label
  Friend WithEvents gbxPRIDALIN As GroupBox
  Friend WithEvents txtPRIDALIN As TextBox
  Friend WithEvents pbxPRIDALIN As PictureBox
  Friend WithEvents gbxOBSADEX As GroupBox
  Friend WithEvents pbxOBSADEX As PictureBox
  Friend WithEvents txtOBSADEX As TextBox
  Friend WithEvents pbxLogo As PictureBox
  Friend WithEvents lblLicVencida As Label
  Friend WithEvents lstvLicence As ListView
  Friend WithEvents ColumnHeader1 As ColumnHeader
  Friend WithEvents ColumnHeader2 As ColumnHeader
  Friend WithEvents pbxOKDateFromInternet As PictureBox
  Friend WithEvents tmrLicVencida As Timer
End Class
