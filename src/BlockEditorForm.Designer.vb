<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BlockEditorForm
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MapPicture = New System.Windows.Forms.PictureBox
        Me.SelectionPicture = New System.Windows.Forms.PictureBox
        Me.ClearButton = New System.Windows.Forms.Button
        Me.FlipRowsButton = New System.Windows.Forms.Button
        Me.FlipColumnsButton = New System.Windows.Forms.Button
        Me.RotateButton = New System.Windows.Forms.Button
        Me.ApplyButton = New System.Windows.Forms.Button
        CType(Me.MapPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SelectionPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MapPicture
        '
        Me.MapPicture.Location = New System.Drawing.Point(12, 12)
        Me.MapPicture.Name = "MapPicture"
        Me.MapPicture.Size = New System.Drawing.Size(384, 384)
        Me.MapPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.MapPicture.TabIndex = 0
        Me.MapPicture.TabStop = False
        '
        'SelectionPicture
        '
        Me.SelectionPicture.Location = New System.Drawing.Point(408, 12)
        Me.SelectionPicture.Name = "SelectionPicture"
        Me.SelectionPicture.Size = New System.Drawing.Size(192, 192)
        Me.SelectionPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.SelectionPicture.TabIndex = 1
        Me.SelectionPicture.TabStop = False
        '
        'ClearButton
        '
        Me.ClearButton.Location = New System.Drawing.Point(408, 216)
        Me.ClearButton.Name = "ClearButton"
        Me.ClearButton.Size = New System.Drawing.Size(192, 23)
        Me.ClearButton.TabIndex = 2
        Me.ClearButton.Text = "Clear"
        Me.ClearButton.UseVisualStyleBackColor = True
        '
        'FlipRowsButton
        '
        Me.FlipRowsButton.Location = New System.Drawing.Point(408, 245)
        Me.FlipRowsButton.Name = "FlipRowsButton"
        Me.FlipRowsButton.Size = New System.Drawing.Size(192, 23)
        Me.FlipRowsButton.TabIndex = 3
        Me.FlipRowsButton.Text = "Flip rows"
        Me.FlipRowsButton.UseVisualStyleBackColor = True
        '
        'FlipColumnsButton
        '
        Me.FlipColumnsButton.Location = New System.Drawing.Point(408, 274)
        Me.FlipColumnsButton.Name = "FlipColumnsButton"
        Me.FlipColumnsButton.Size = New System.Drawing.Size(192, 23)
        Me.FlipColumnsButton.TabIndex = 4
        Me.FlipColumnsButton.Text = "Flip columns"
        Me.FlipColumnsButton.UseVisualStyleBackColor = True
        '
        'RotateButton
        '
        Me.RotateButton.Location = New System.Drawing.Point(408, 303)
        Me.RotateButton.Name = "RotateButton"
        Me.RotateButton.Size = New System.Drawing.Size(192, 23)
        Me.RotateButton.TabIndex = 5
        Me.RotateButton.Text = "Rotate"
        Me.RotateButton.UseVisualStyleBackColor = True
        '
        'ApplyButton
        '
        Me.ApplyButton.Location = New System.Drawing.Point(408, 373)
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.Size = New System.Drawing.Size(192, 23)
        Me.ApplyButton.TabIndex = 6
        Me.ApplyButton.Text = "Apply"
        Me.ApplyButton.UseVisualStyleBackColor = True
        '
        'BlockEditorForm
        '
        Me.ClientSize = New System.Drawing.Size(612, 408)
        Me.Controls.Add(Me.MapPicture)
        Me.Controls.Add(Me.SelectionPicture)
        Me.Controls.Add(Me.ClearButton)
        Me.Controls.Add(Me.FlipRowsButton)
        Me.Controls.Add(Me.FlipColumnsButton)
        Me.Controls.Add(Me.RotateButton)
        Me.Controls.Add(Me.ApplyButton)
        Me.Name = "BlockEditorForm"
        Me.Text = "Block Editor"
        CType(Me.MapPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SelectionPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MapPicture As System.Windows.Forms.PictureBox
    Friend WithEvents SelectionPicture As System.Windows.Forms.PictureBox
    Friend WithEvents ClearButton As System.Windows.Forms.Button
    Friend WithEvents FlipRowsButton As System.Windows.Forms.Button
    Friend WithEvents FlipColumnsButton As System.Windows.Forms.Button
    Friend WithEvents RotateButton As System.Windows.Forms.Button
    Friend WithEvents ApplyButton As System.Windows.Forms.Button
End Class
