<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReps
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReps))
        Me.pbxLogo = New System.Windows.Forms.PictureBox()
        Me.btnExitReps = New System.Windows.Forms.Button()
        Me.btnRep101 = New System.Windows.Forms.Button()
        Me.panEmpresa = New System.Windows.Forms.Panel()
        Me.lblEmpresa2 = New System.Windows.Forms.Label()
        Me.lblEmpresa = New System.Windows.Forms.Label()
        Me.pbxOKDateFromInternet = New System.Windows.Forms.PictureBox()
        Me.panReps = New System.Windows.Forms.Panel()
        CType(Me.pbxLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panEmpresa.SuspendLayout()
        CType(Me.pbxOKDateFromInternet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panReps.SuspendLayout()
        Me.SuspendLayout()
        '
        'pbxLogo
        '
        Me.pbxLogo.Location = New System.Drawing.Point(5, 210)
        Me.pbxLogo.Name = "pbxLogo"
        Me.pbxLogo.Size = New System.Drawing.Size(77, 35)
        Me.pbxLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxLogo.TabIndex = 6
        Me.pbxLogo.TabStop = False
        '
        'btnExitReps
        '
        Me.btnExitReps.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnExitReps.Image = CType(resources.GetObject("btnExitReps.Image"), System.Drawing.Image)
        Me.btnExitReps.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExitReps.Location = New System.Drawing.Point(396, 208)
        Me.btnExitReps.Name = "btnExitReps"
        Me.btnExitReps.Size = New System.Drawing.Size(36, 38)
        Me.btnExitReps.TabIndex = 2
        Me.btnExitReps.Text = "Salir"
        Me.btnExitReps.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExitReps.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnExitReps.UseVisualStyleBackColor = False
        '
        'btnRep101
        '
        Me.btnRep101.BackColor = System.Drawing.SystemColors.Control
        Me.btnRep101.Font = New System.Drawing.Font("Franklin Gothic Medium Cond", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRep101.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRep101.Image = CType(resources.GetObject("btnRep101.Image"), System.Drawing.Image)
        Me.btnRep101.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRep101.Location = New System.Drawing.Point(5, 5)
        Me.btnRep101.Name = "btnRep101"
        Me.btnRep101.Size = New System.Drawing.Size(100, 40)
        Me.btnRep101.TabIndex = 0
        Me.btnRep101.Tag = "101"
        Me.btnRep101.Text = "Documentos"
        Me.btnRep101.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnRep101.UseVisualStyleBackColor = False
        '
        'panEmpresa
        '
        Me.panEmpresa.Controls.Add(Me.lblEmpresa2)
        Me.panEmpresa.Controls.Add(Me.lblEmpresa)
        Me.panEmpresa.Location = New System.Drawing.Point(86, 211)
        Me.panEmpresa.Name = "panEmpresa"
        Me.panEmpresa.Size = New System.Drawing.Size(308, 32)
        Me.panEmpresa.TabIndex = 1
        '
        'lblEmpresa2
        '
        Me.lblEmpresa2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmpresa2.ForeColor = System.Drawing.Color.Gray
        Me.lblEmpresa2.Location = New System.Drawing.Point(4, 16)
        Me.lblEmpresa2.Name = "lblEmpresa2"
        Me.lblEmpresa2.Size = New System.Drawing.Size(300, 14)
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
        Me.lblEmpresa.Size = New System.Drawing.Size(300, 14)
        Me.lblEmpresa.TabIndex = 0
        Me.lblEmpresa.Text = "lblEmpresa"
        Me.lblEmpresa.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pbxOKDateFromInternet
        '
        Me.pbxOKDateFromInternet.Image = CType(resources.GetObject("pbxOKDateFromInternet.Image"), System.Drawing.Image)
        Me.pbxOKDateFromInternet.InitialImage = Nothing
        Me.pbxOKDateFromInternet.Location = New System.Drawing.Point(414, 0)
        Me.pbxOKDateFromInternet.Name = "pbxOKDateFromInternet"
        Me.pbxOKDateFromInternet.Size = New System.Drawing.Size(18, 11)
        Me.pbxOKDateFromInternet.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbxOKDateFromInternet.TabIndex = 20
        Me.pbxOKDateFromInternet.TabStop = False
        Me.pbxOKDateFromInternet.Visible = False
        '
        'panReps
        '
        Me.panReps.Controls.Add(Me.btnRep101)
        Me.panReps.Location = New System.Drawing.Point(5, 10)
        Me.panReps.Name = "panReps"
        Me.panReps.Size = New System.Drawing.Size(425, 195)
        Me.panReps.TabIndex = 0
        '
        'frmReps
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnExitReps
        Me.ClientSize = New System.Drawing.Size(434, 246)
        Me.Controls.Add(Me.panReps)
        Me.Controls.Add(Me.pbxOKDateFromInternet)
        Me.Controls.Add(Me.panEmpresa)
        Me.Controls.Add(Me.btnExitReps)
        Me.Controls.Add(Me.pbxLogo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmReps"
        Me.Text = "Reportes Comercial Premium"
        CType(Me.pbxLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panEmpresa.ResumeLayout(False)
        CType(Me.pbxOKDateFromInternet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panReps.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pbxLogo As PictureBox
    Friend WithEvents btnExitReps As Button
    Friend WithEvents btnRep101 As Button
    Friend WithEvents panEmpresa As Panel
    Friend WithEvents lblEmpresa2 As Label
    Friend WithEvents lblEmpresa As Label
    Friend WithEvents pbxOKDateFromInternet As PictureBox
    Friend WithEvents panReps As Panel
End Class
