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
    Friend WithEvents _fileSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _fileSeparator2 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' The open and save dialogs are held as fields, so the same instances are reused. Whatever
    ''' folder or file name is left in one from a previous use stays there until code resets it.
    ''' </summary>
    ''' <summary>
    ''' This tab control comes from Dotnetrix rather than System.Windows.Forms. Its pages are
    ''' TabPageEX and must not be mixed with the standard TabPage fields used by the other tab
    ''' control.
    ''' </summary>
    Friend WithEvents _tabControlEx As Dotnetrix.Controls.TabControlEX
    Friend WithEvents _tabPageEx1 As Dotnetrix.Controls.TabPageEX
    Friend WithEvents _tabPageEx2 As Dotnetrix.Controls.TabPageEX
    Friend WithEvents _label9 As System.Windows.Forms.Label
    Friend WithEvents _label10 As System.Windows.Forms.Label
    Friend WithEvents _label11 As System.Windows.Forms.Label
    Friend WithEvents _stoneTriggersGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _landscapeTab As System.Windows.Forms.TabPage
    Friend WithEvents _landscapeGroup6 As System.Windows.Forms.GroupBox
    Friend WithEvents _label16 As System.Windows.Forms.Label
    Friend WithEvents _group7 As System.Windows.Forms.GroupBox
    Friend WithEvents _group10 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' This is a Windows Forms timer, so its Tick runs on the UI thread and can touch controls
    ''' directly. A long handler blocks painting and input for as long as it runs.
    ''' </summary>
    ''' <summary>
    ''' Like the timer above, this one raises Tick on the UI thread, and both timers share that
    ''' thread. Their handlers never overlap, but each delays the other.
    ''' </summary>
    Friend WithEvents _playerOwnedCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _cellRadiusText As System.Windows.Forms.TextBox
    Friend WithEvents _inactiveTimeText As System.Windows.Forms.TextBox
    Friend WithEvents _startInactiveCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _group5 As System.Windows.Forms.GroupBox
    Friend WithEvents _discoveryInfoCombo As System.Windows.Forms.ComboBox
    Friend WithEvents _label12 As System.Windows.Forms.Label
    Friend WithEvents _randomTreeBrushCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _modifySelButton As System.Windows.Forms.Button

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
