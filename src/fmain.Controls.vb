' Declares the controls and dialogs that make up the form fmain, a partial class deriving from
' Form, as fields only. Every field is Friend WithEvents, so event handlers elsewhere in the class
' can bind to them with Handles clauses, and other code in the same assembly can reach them
' directly. No field is created, sized or placed here, so each holds Nothing until other code
' assigns it.
Partial Public Class fmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Because the field is WithEvents, assigning a new PictureBox to it moves any Handles-bound
    ''' handlers from the old instance to the new one.
    ''' </summary>
    Friend WithEvents renderPreview As System.Windows.Forms.PictureBox
    Friend WithEvents MainTabControl As System.Windows.Forms.TabControl

    Friend WithEvents FirstTabPage As System.Windows.Forms.TabPage
    Friend WithEvents ServerGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ServerLabel As System.Windows.Forms.Label
    Friend WithEvents ConnectButton As System.Windows.Forms.Button
    Friend WithEvents DisconnectButton As System.Windows.Forms.Button
    Friend WithEvents StatusPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents SecondTabPage As System.Windows.Forms.TabPage
    Friend WithEvents ThirdTabPage As System.Windows.Forms.TabPage
    Friend WithEvents FileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents saveAsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents exitMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The file dialogs are components rather than visible controls, and they appear only when
    ''' ShowDialog is called on them.
    ''' </summary>
    Friend WithEvents OpenDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents UserLabel As System.Windows.Forms.Label
    Friend WithEvents PasswordLabel As System.Windows.Forms.Label
    Friend WithEvents objectTypeCombo As System.Windows.Forms.ComboBox
    Friend WithEvents objectFamilyCombo As System.Windows.Forms.ComboBox
    Friend WithEvents objectCreateButton As System.Windows.Forms.Button
    Friend WithEvents MessageCountLabel As System.Windows.Forms.Label
    Friend WithEvents objectPlayerOwnCombo As System.Windows.Forms.ComboBox
    Friend WithEvents SaveDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents newMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' DetailTabControl uses the Dotnetrix TabControlEX type instead of the standard TabControl,
    ''' and its page fields below use the matching TabPageEX type.
    ''' </summary>
    Friend WithEvents DetailTabControl As Dotnetrix.Controls.TabControlEX
    Friend WithEvents HeaderTabPage As Dotnetrix.Controls.TabPageEX
    Friend WithEvents BodyTabPage As Dotnetrix.Controls.TabPageEX
    Friend WithEvents SizeLabel As System.Windows.Forms.Label
    Friend WithEvents stoneTypeCombo As System.Windows.Forms.ComboBox
    Friend WithEvents DateLabel As System.Windows.Forms.Label
    Friend WithEvents SubjectLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' These TextBox values arrive as strings through Text, so any numeric use has to parse them
    ''' first.
    ''' </summary>
    Friend WithEvents prayTimeText As System.Windows.Forms.TextBox
    Friend WithEvents numUnitsText As System.Windows.Forms.TextBox
    Friend WithEvents HostLabel As System.Windows.Forms.Label
    Friend WithEvents numTimesText As System.Windows.Forms.TextBox
    Friend WithEvents AuthGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents deleteTriggerButton As System.Windows.Forms.Button
    Friend WithEvents addTriggerButton As System.Windows.Forms.Button
    ''' <summary>
    ''' Triggers in this list are held as ListBox items.
    ''' </summary>
    Friend WithEvents stoneTriggersList As System.Windows.Forms.ListBox
    Friend WithEvents LogTabPage As System.Windows.Forms.TabPage
    Friend WithEvents FilterGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents DeleteButton As System.Windows.Forms.Button
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents OptionsGroupBox As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Radio buttons exclude each other only when they share a parent container, and these
    ''' declarations alone do not group them.
    ''' </summary>
    Friend WithEvents horizontalLineShapeRadio As System.Windows.Forms.RadioButton
    Friend WithEvents verticalLineShapeRadio As System.Windows.Forms.RadioButton
    Friend WithEvents crossShapeRadio As System.Windows.Forms.RadioButton
    Friend WithEvents squareShapeRadio As System.Windows.Forms.RadioButton
    Friend WithEvents ProxyGroupBox As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The same parent-container rule decides whether these two radio buttons exclude each other.
    ''' </summary>
    Friend WithEvents ProxyRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents AllRadioButton As System.Windows.Forms.RadioButton
End Class
