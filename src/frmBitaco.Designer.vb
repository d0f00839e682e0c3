<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBitaco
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
    'Se puede modificar en el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBitaco))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.pbxLogo = New System.Windows.Forms.PictureBox()
        Me.panBitaco = New System.Windows.Forms.Panel()
        Me.pbxBitaco = New System.Windows.Forms.PictureBox()
        Me.txtBitaco = New System.Windows.Forms.TextBox()
        Me.lblEncBitaco = New System.Windows.Forms.Label()
        CType(Me.pbxLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panBitaco.SuspendLayout()
        CType(Me.pbxBitaco, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOK.Location = New System.Drawing.Point(330, 335)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(41, 36)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'pbxLogo
        '
        Me.pbxLogo.Location = New System.Drawing.Point(4, 335)
        Me.pbxLogo.Name = "pbxLogo"
        Me.pbxLogo.Size = New System.Drawing.Size(77, 35)
        Me.pbxLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxLogo.TabIndex = 2
        Me.pbxLogo.TabStop = False
        '
        'panBitaco
        '
        Me.panBitaco.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panBitaco.Controls.Add(Me.pbxBitaco)
        Me.panBitaco.Controls.Add(Me.txtBitaco)
        Me.panBitaco.Controls.Add(Me.lblEncBitaco)
        Me.panBitaco.Controls.Add(Me.pbxLogo)
        Me.panBitaco.Controls.Add(Me.btnOK)
        Me.panBitaco.Location = New System.Drawing.Point(2, 2)
        Me.panBitaco.Name = "panBitaco"
        Me.panBitaco.Size = New System.Drawing.Size(376, 376)
        Me.panBitaco.TabIndex = 3
        '
        'pbxBitaco
        '
        Me.pbxBitaco.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbxBitaco.Image = CType(resources.GetObject("pbxBitaco.Image"), System.Drawing.Image)
        Me.pbxBitaco.Location = New System.Drawing.Point(74, 1)
        Me.pbxBitaco.Name = "pbxBitaco"
        Me.pbxBitaco.Size = New System.Drawing.Size(228, 96)
        Me.pbxBitaco.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxBitaco.TabIndex = 5
        Me.pbxBitaco.TabStop = False
        '
        'txtBitaco
        '
        Me.txtBitaco.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtBitaco.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBitaco.ForeColor = System.Drawing.Color.DarkRed
        Me.txtBitaco.Location = New System.Drawing.Point(4, 115)
        Me.txtBitaco.Multiline = True
        Me.txtBitaco.Name = "txtBitaco"
        Me.txtBitaco.ReadOnly = True
        Me.txtBitaco.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBitaco.Size = New System.Drawing.Size(372, 220)
        Me.txtBitaco.TabIndex = 4
        '
        'lblEncBitaco
        '
        Me.lblEncBitaco.BackColor = System.Drawing.Color.Linen
        Me.lblEncBitaco.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblEncBitaco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEncBitaco.ForeColor = System.Drawing.Color.Salmon
        Me.lblEncBitaco.Location = New System.Drawing.Point(2, 97)
        Me.lblEncBitaco.Name = "lblEncBitaco"
        Me.lblEncBitaco.Size = New System.Drawing.Size(370, 18)
        Me.lblEncBitaco.TabIndex = 3
        Me.lblEncBitaco.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmBitaco
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(380, 380)
        Me.Controls.Add(Me.panBitaco)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBitaco"
        CType(Me.pbxLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panBitaco.ResumeLayout(False)
        Me.panBitaco.PerformLayout()
        CType(Me.pbxBitaco, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents pbxLogo As System.Windows.Forms.PictureBox
    Friend WithEvents panBitaco As System.Windows.Forms.Panel
    Friend WithEvents lblEncBitaco As System.Windows.Forms.Label
    Friend WithEvents txtBitaco As System.Windows.Forms.TextBox
    Friend WithEvents pbxBitaco As System.Windows.Forms.PictureBox

End Class
