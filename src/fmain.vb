<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class fmain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These fields are Friend, so any code in the assembly can reach or replace a control.
    ''' Assigning a new instance to a WithEvents field detaches its Handles handlers from the old
    ''' control and attaches them to the new one.
    ''' </summary>
    Friend WithEvents _renderPreview As System.Windows.Forms.PictureBox
    Friend WithEvents _landTabs As System.Windows.Forms.TabControl
    Friend WithEvents _textureTab As System.Windows.Forms.TabPage
    Friend WithEvents _textureGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _textureNumLabel As System.Windows.Forms.Label
    Friend WithEvents _textureNextButton As System.Windows.Forms.Button
    Friend WithEvents _texturePrevButton As System.Windows.Forms.Button
    Friend WithEvents _texturePreview As System.Windows.Forms.PictureBox
    Friend WithEvents _tabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents _tabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents _mainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents _fileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _openMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _fileSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _saveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _saveAsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _fileSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _exitMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The open and save dialogs are held as fields, so the same instances are reused. Whatever
    ''' folder or file name is left in one from a previous use stays there until code resets it.
    ''' </summary>
    Friend WithEvents _openDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents _label2 As System.Windows.Forms.Label
    Friend WithEvents _label1 As System.Windows.Forms.Label
    Friend WithEvents _objectTypeCombo As System.Windows.Forms.ComboBox
    Friend WithEvents _objectFamilyCombo As System.Windows.Forms.ComboBox
    Friend WithEvents _objectCreateButton As System.Windows.Forms.Button
    Friend WithEvents _label4 As System.Windows.Forms.Label
    Friend WithEvents _objectPlayerOwnCombo As System.Windows.Forms.ComboBox
    Friend WithEvents _saveDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents _newMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This tab control comes from Dotnetrix rather than System.Windows.Forms. Its pages are
    ''' TabPageEX and must not be mixed with the standard TabPage fields used by the other tab
    ''' control.
    ''' </summary>
    Friend WithEvents _tabControlEx As Dotnetrix.Controls.TabControlEX
    Friend WithEvents _tabPageEx1 As Dotnetrix.Controls.TabPageEX
    Friend WithEvents _tabPageEx2 As Dotnetrix.Controls.TabPageEX
    Friend WithEvents _label9 As System.Windows.Forms.Label
    Friend WithEvents _stoneTypeCombo As System.Windows.Forms.ComboBox
    Friend WithEvents _label10 As System.Windows.Forms.Label
    Friend WithEvents _label11 As System.Windows.Forms.Label
    Friend WithEvents _prayTimeText As System.Windows.Forms.TextBox
    Friend WithEvents _numUnitsText As System.Windows.Forms.TextBox
    Friend WithEvents _label5 As System.Windows.Forms.Label
    Friend WithEvents _numTimesText As System.Windows.Forms.TextBox
    Friend WithEvents _stoneTriggersGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _deleteTriggerButton As System.Windows.Forms.Button
    Friend WithEvents _addTriggerButton As System.Windows.Forms.Button
    Friend WithEvents _stoneTriggersList As System.Windows.Forms.ListBox
    Friend WithEvents _landscapeTab As System.Windows.Forms.TabPage
    Friend WithEvents _landscapeGroup6 As System.Windows.Forms.GroupBox
    Friend WithEvents _button5 As System.Windows.Forms.Button
    Friend WithEvents _button6 As System.Windows.Forms.Button
    Friend WithEvents _label16 As System.Windows.Forms.Label
    Friend WithEvents _group7 As System.Windows.Forms.GroupBox
    Friend WithEvents _radioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents _radioButton10 As System.Windows.Forms.RadioButton
    Friend WithEvents _radioButton11 As System.Windows.Forms.RadioButton
    Friend WithEvents _radioButton12 As System.Windows.Forms.RadioButton
    Friend WithEvents _group10 As System.Windows.Forms.GroupBox
    Friend WithEvents _radioButton13 As System.Windows.Forms.RadioButton
    Friend WithEvents _radioButton14 As System.Windows.Forms.RadioButton
    Friend WithEvents _radioButton15 As System.Windows.Forms.RadioButton
    Friend WithEvents _radioButton16 As System.Windows.Forms.RadioButton
    Friend WithEvents _radioButton17 As System.Windows.Forms.RadioButton
    Friend WithEvents _radioButton18 As System.Windows.Forms.RadioButton
    Friend WithEvents _group12 As System.Windows.Forms.GroupBox
    Friend WithEvents _radioButton19 As System.Windows.Forms.RadioButton
    Friend WithEvents _radioButton20 As System.Windows.Forms.RadioButton
    Friend WithEvents _radioButton21 As System.Windows.Forms.RadioButton
    Friend WithEvents _radioButton22 As System.Windows.Forms.RadioButton
    Friend WithEvents _label17 As System.Windows.Forms.Label
    Friend WithEvents _brushSpeedTrack As System.Windows.Forms.TrackBar
    Friend WithEvents _group11 As System.Windows.Forms.GroupBox
    Friend WithEvents _raiseTerrainButton As System.Windows.Forms.Button
    Friend WithEvents _lowerTerrainButton As System.Windows.Forms.Button
    Friend WithEvents _label19 As System.Windows.Forms.Label
    Friend WithEvents _group9 As System.Windows.Forms.GroupBox
    Friend WithEvents _radioButton9 As System.Windows.Forms.RadioButton
    Friend WithEvents _radioButton8 As System.Windows.Forms.RadioButton
    Friend WithEvents _radioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents _radioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents _group8 As System.Windows.Forms.GroupBox
    Friend WithEvents _brushSizeXlRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _brushSizeMedRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _brushSizeHugeRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _brushSizeSmallRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _brushSizePointRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _brushSizeLargeRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _group2 As System.Windows.Forms.GroupBox
    Friend WithEvents _radioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents _radioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents _radioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents _radioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents _label8 As System.Windows.Forms.Label
    Friend WithEvents _trackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents _miniPreview As System.Windows.Forms.PictureBox
    Friend WithEvents _group1 As System.Windows.Forms.GroupBox
    Friend WithEvents _label6 As System.Windows.Forms.Label
    Friend WithEvents _button7 As System.Windows.Forms.Button
    Friend WithEvents _button8 As System.Windows.Forms.Button
    Friend WithEvents _pictureBox1 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' This is a Windows Forms timer, so its Tick runs on the UI thread and can touch controls
    ''' directly. A long handler blocks painting and input for as long as it runs.
    ''' </summary>
    Friend WithEvents _pvtTimer As System.Windows.Forms.Timer
    Friend WithEvents _tabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents _group13 As System.Windows.Forms.GroupBox
    Friend WithEvents _objectOnlyCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _infoText As System.Windows.Forms.TextBox
    Friend WithEvents _rmgGenerateButton As System.Windows.Forms.Button
    Friend WithEvents _label18 As System.Windows.Forms.Label
    Friend WithEvents _label7 As System.Windows.Forms.Label
    Friend WithEvents _rmgPlayersCombo As System.Windows.Forms.ComboBox
    Friend WithEvents _label20 As System.Windows.Forms.Label
    Friend WithEvents _rmgScriptButton As System.Windows.Forms.Button
    Friend WithEvents _rmgScriptText As System.Windows.Forms.TextBox
    Friend WithEvents _group14 As System.Windows.Forms.GroupBox
    Friend WithEvents _doSymButton As System.Windows.Forms.Button
    Friend WithEvents _rs4wRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _rsVertRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _rsHorizRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _symPreview As System.Windows.Forms.PictureBox
    Friend WithEvents _group15 As System.Windows.Forms.GroupBox
    Friend WithEvents _mapObjectsList As System.Windows.Forms.ListBox
    Friend WithEvents _deleteItemButton As System.Windows.Forms.Button
    ''' <summary>
    ''' Like the timer above, this one raises Tick on the UI thread, and both timers share that
    ''' thread. Their handlers never overlap, but each delays the other.
    ''' </summary>
    Friend WithEvents _refreshTimer As System.Windows.Forms.Timer
    Friend WithEvents _optionsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _playerOwnedCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _cellRadiusText As System.Windows.Forms.TextBox
    Friend WithEvents _inactiveTimeLabel As System.Windows.Forms.Label
    Friend WithEvents _inactiveTimeText As System.Windows.Forms.TextBox
    Friend WithEvents _cellRadiusLabel As System.Windows.Forms.Label
    Friend WithEvents _startInactiveCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _group5 As System.Windows.Forms.GroupBox
    Friend WithEvents _extraTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _extraLabel As System.Windows.Forms.Label
    Friend WithEvents _positionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _discoveryInfoCombo As System.Windows.Forms.ComboBox
    Friend WithEvents _discoveryLabel As System.Windows.Forms.Label
    Friend WithEvents _label12 As System.Windows.Forms.Label
    Friend WithEvents _randomTreeBrushCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _modifySelButton As System.Windows.Forms.Button
    Friend WithEvents _toolsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _blockEditorMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _helpMenuItem As System.Windows.Forms.ToolStripMenuItem

    Private _scriptSource As String
    ''' <summary>
    ''' ScriptError, StatsText and HasFocus are public fields, not properties. Any caller can
    ''' overwrite them and no change event is raised, so readers must poll them.
    ''' </summary>
    Public ScriptError As String
    Public StatsText As String
    Public HasFocus As Boolean

    ''' <summary>
    ''' The debugger steps over this constructor and hides it from user-code stepping, so
    ''' breakpoints belong in BuildLayout or later.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' BuildLayout must assign every WithEvents field declared above. Any Handles clause on
        ' those fields is wired at the moment of assignment, so a field it skips stays Nothing and
        ' its handlers never fire. Code in the constructor that touches controls must come after
        ' this call.
        BuildLayout()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' MyBase.Dispose sits in the Finally block so the form's own cleanup still runs if
        ' disposing the container throws.
        Try
            ' When disposing is False the call comes from finalization, and other managed objects
            ' must not be touched, so the container is released only on an explicit Dispose. It
            ' can also be Nothing when no control registered itself with a container.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
