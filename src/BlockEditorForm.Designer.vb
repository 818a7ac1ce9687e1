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
        'BlockEditorForm
        '
        Me.ClientSize = New System.Drawing.Size(612, 408)
        Me.Controls.Add(Me.MapPicture)
        Me.Controls.Add(Me.SelectionPicture)
        Me.Name = "BlockEditorForm"
        Me.Text = "Block Editor"
        CType(Me.MapPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SelectionPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MapPicture As System.Windows.Forms.PictureBox
    Friend WithEvents SelectionPicture As System.Windows.Forms.PictureBox
End Class
