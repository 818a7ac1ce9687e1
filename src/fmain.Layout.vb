Partial Public Class fmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds every control of the main window, sets its properties and nests it in its container.
    ''' DebuggerStepThrough makes the debugger step over this method rather than into it. Each
    ''' control field is Nothing until its New line below runs, so no code may read these fields
    ''' before this method has run.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub BuildLayout()
        ' This container owns components that are not controls. Both timers are built with it, so
        ' releasing the container also releases the timers.
        Me._components = New System.ComponentModel.Container()
        ' Every control is created before any property is set. This lets the later lines nest one
        ' control in another in any order.
        Me.renderPreview = New System.Windows.Forms.PictureBox()
        ' MainTabControl is the outer tab panel on the right. Every standard TabPage built in this
        ' method goes into it, while the two TabPageEX pages go into DetailTabControl instead.
        Me.MainTabControl = New System.Windows.Forms.TabControl()
        Me.LogTabPage = New System.Windows.Forms.TabPage()
        ' Creation order decides neither z-order nor tab order. Z-order comes from the
        ' Controls.Add calls further down, and tab order from the TabIndex values.
        Me.FilterGroupBox = New System.Windows.Forms.GroupBox()
        Me.DeleteButton = New System.Windows.Forms.Button()
        Me.SaveButton = New System.Windows.Forms.Button()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.OptionsGroupBox = New System.Windows.Forms.GroupBox()
        ' These four radio buttons are all added to OptionsGroupBox, captioned "Direction".
        ' Sharing one parent makes them one exclusive group.
        Me.horizontalLineShapeRadio = New System.Windows.Forms.RadioButton()
        Me.verticalLineShapeRadio = New System.Windows.Forms.RadioButton()
        Me.crossShapeRadio = New System.Windows.Forms.RadioButton()
        Me.squareShapeRadio = New System.Windows.Forms.RadioButton()
        Me.ProxyGroupBox = New System.Windows.Forms.GroupBox()
        ' These six radio buttons all go into ProxyGroupBox, captioned "Paste". Checking any one
        ' of them clears the other five, but leaves the Direction and Mode groups alone.
        Me.ProxyRadioButton = New System.Windows.Forms.RadioButton()
        Me.brushSizeMedRadio = New System.Windows.Forms.RadioButton()
        Me.AllRadioButton = New System.Windows.Forms.RadioButton()
        Me.brushSizeSmallRadio = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        ' GroupBox1 holds the four "Mode" radio buttons created next. It is a separate parent, so
        ' its choice is kept apart from the Paste and Direction choices on the same page.
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.FirstTabPage = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.ServerGroupBox = New System.Windows.Forms.GroupBox()
        Me.ServerLabel = New System.Windows.Forms.Label()
        Me.ConnectButton = New System.Windows.Forms.Button()
        Me.DisconnectButton = New System.Windows.Forms.Button()
        Me.StatusPictureBox = New System.Windows.Forms.PictureBox()
        Me.SecondTabPage = New System.Windows.Forms.TabPage()
        ' DetailTabControl and the two pages after it are Dotnetrix.Controls types rather than
        ' Windows Forms ones. They sit in Controls collections below, so they are controls, and
        ' the ordinary Controls.Add, SuspendLayout and ResumeLayout calls apply to them.
        Me.DetailTabControl = New Dotnetrix.Controls.TabControlEX()
        Me.HeaderTabPage = New Dotnetrix.Controls.TabPageEX()
        Me.RandomTreeBrushCheckBox = New System.Windows.Forms.CheckBox()
        Me.ModifySelectionButton = New System.Windows.Forms.Button()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        ' The item list is built with no entries. Nothing in this method fills it, so its
        ' SelectedIndex is -1 when the form opens.
        Me.mapObjectsList = New System.Windows.Forms.ListBox()
        Me.DeleteItemButton = New System.Windows.Forms.Button()
        Me.UserLabel = New System.Windows.Forms.Label()
        Me.MessageCountLabel = New System.Windows.Forms.Label()
        Me.objectFamilyCombo = New System.Windows.Forms.ComboBox()
        Me.objectPlayerOwnCombo = New System.Windows.Forms.ComboBox()
        Me.objectTypeCombo = New System.Windows.Forms.ComboBox()
        Me.objectCreateButton = New System.Windows.Forms.Button()
        Me.PasswordLabel = New System.Windows.Forms.Label()
        Me.BodyTabPage = New Dotnetrix.Controls.TabPageEX()
        Me.SettingsGroupBox = New System.Windows.Forms.GroupBox()
        Me.ExtraTextBox = New System.Windows.Forms.TextBox()
        Me.ExtraLabel = New System.Windows.Forms.Label()
        Me.PositionTextBox = New System.Windows.Forms.TextBox()
        Me.DiscoveryInfoComboBox = New System.Windows.Forms.ComboBox()
        Me.DiscoveryLabel = New System.Windows.Forms.Label()
        Me.PositionLabel = New System.Windows.Forms.Label()
        Me.CellRadiusTextBox = New System.Windows.Forms.TextBox()
        Me.InactiveTimeLabel = New System.Windows.Forms.Label()
        Me.InactiveTimeTextBox = New System.Windows.Forms.TextBox()
        Me.CellRadiusLabel = New System.Windows.Forms.Label()
        Me.StartInactiveCheckBox = New System.Windows.Forms.CheckBox()
        Me.PlayerOwnedCheckBox = New System.Windows.Forms.CheckBox()
        Me.AuthGroupBox = New System.Windows.Forms.GroupBox()
        Me.deleteTriggerButton = New System.Windows.Forms.Button()
        Me.addTriggerButton = New System.Windows.Forms.Button()
        ' Like mapObjectsList, this list box is built empty and has no selection when the form
        ' opens.
        Me.stoneTriggersList = New System.Windows.Forms.ListBox()
        Me.HostLabel = New System.Windows.Forms.Label()
        Me.numTimesText = New System.Windows.Forms.TextBox()
        Me.numUnitsText = New System.Windows.Forms.TextBox()
        Me.prayTimeText = New System.Windows.Forms.TextBox()
        Me.SizeLabel = New System.Windows.Forms.Label()
        Me.stoneTypeCombo = New System.Windows.Forms.ComboBox()
        Me.DateLabel = New System.Windows.Forms.Label()
        Me.SubjectLabel = New System.Windows.Forms.Label()
        Me.ThirdTabPage = New System.Windows.Forms.TabPage()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.objectOnlyCheck = New System.Windows.Forms.CheckBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.doSymButton = New System.Windows.Forms.Button()
        Me.RadioButton21 = New System.Windows.Forms.RadioButton()
        Me.RadioButton22 = New System.Windows.Forms.RadioButton()
        Me.RadioButton23 = New System.Windows.Forms.RadioButton()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.OptionsTabPage = New System.Windows.Forms.TabPage()
        ' A MenuStrip docks to the top of its parent by default. Its width therefore follows the
        ' form's client width rather than the Size given to it below.
        Me.MainMenuBar = New System.Windows.Forms.MenuStrip()
        Me.FileMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.newMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ' The two separators created here split the File drop-down into three groups of items.
        Me.FileSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.saveAsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.exitMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BlockEditorMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpRootMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ' OpenDialog and SaveDialog are components, not controls. They never join a Controls
        ' collection, have no position, and appear only when code calls ShowDialog. Their Filter
        ' strings come from StringResolver.DecodeString further down. Filter expects description
        ' and pattern pairs split by "|", so a string not in that form makes the setter throw
        ' ArgumentException while this method runs.
        Me.OpenDialog = New System.Windows.Forms.OpenFileDialog()
        Me.SaveDialog = New System.Windows.Forms.SaveFileDialog()
        ' The controls created from here down to PictureBox1 get their properties in the last
        ' sections of this method, after the menu and the dialogs.
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RadioButton7 = New System.Windows.Forms.RadioButton()
        Me.RadioButton8 = New System.Windows.Forms.RadioButton()
        Me.RadioButton9 = New System.Windows.Forms.RadioButton()
        Me.RadioButton10 = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.RadioButton11 = New System.Windows.Forms.RadioButton()
        Me.RadioButton12 = New System.Windows.Forms.RadioButton()
        Me.RadioButton13 = New System.Windows.Forms.RadioButton()
        Me.RadioButton14 = New System.Windows.Forms.RadioButton()
        Me.RadioButton15 = New System.Windows.Forms.RadioButton()
        Me.RadioButton16 = New System.Windows.Forms.RadioButton()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.RadioButton17 = New System.Windows.Forms.RadioButton()
        Me.RadioButton18 = New System.Windows.Forms.RadioButton()
        Me.RadioButton19 = New System.Windows.Forms.RadioButton()
        Me.RadioButton20 = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TrackBar2 = New System.Windows.Forms.TrackBar()
        ' PictureBox1 is one of the four controls added straight to the form. The others are the
        ' menu strip, the view and the outer tab control.
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        ' Passing the container adds the timer to it, which ties the timer's lifetime to the
        ' container rather than to the control tree. A Windows Forms timer raises Tick on the UI
        ' thread, so its handlers may touch controls directly.
        Me.pvtTimer = New System.Windows.Forms.Timer(Me._components)
        ' RefreshTimer gets no properties in this method, so it keeps the Timer defaults. It
        ' starts disabled with a 100 ms interval and raises no Tick until code sets Enabled or
        ' calls Start.
        Me.RefreshTimer = New System.Windows.Forms.Timer(Me._components)
        ' Every BeginInit and SuspendLayout opened here must be closed by its matching EndInit or
        ' ResumeLayout at the end of this method. A container left suspended never lays out its
        ' children, and a track bar left initializing keeps an unchecked Value.
        CType(Me.renderPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        ' The outer tab control is suspended before its pages, and the same order is kept when
        ' layout resumes near the end of this method.
        Me.MainTabControl.SuspendLayout()
        Me.LogTabPage.SuspendLayout()
        Me.FilterGroupBox.SuspendLayout()
        Me.OptionsGroupBox.SuspendLayout()
        Me.ProxyGroupBox.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        ' While a TrackBar is initializing, it takes Value without checking it against Minimum and
        ' Maximum, and the range is checked again at EndInit. So Value 18 only has to fit the
        ' final 0 to 20 range, not the default 0 to 10 that applies before Maximum is set.
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FirstTabPage.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        ' A PictureBox defers loading an ImageLocation until EndInit. Pairing BeginInit with
        ' EndInit keeps any such load from starting halfway through setup.
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ServerGroupBox.SuspendLayout()
        CType(Me.StatusPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SecondTabPage.SuspendLayout()
        ' DetailTabControl is added to a Controls collection, so it is a Control, and this is the
        ' ordinary SuspendLayout that holds its layout until ResumeLayout.
        Me.DetailTabControl.SuspendLayout()
        Me.HeaderTabPage.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.BodyTabPage.SuspendLayout()
        Me.SettingsGroupBox.SuspendLayout()
        Me.AuthGroupBox.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        ' Suspending the menu strip keeps it from laying out its items again each time AddRange
        ' adds one.
        Me.MainMenuBar.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        ' TrackBar2 is set to Value 1 further down. That value fits both the default 0 to 10 range
        ' and the final 0 to 20 range, so its EndInit check passes either way.
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        ' The form is suspended last and resumed last, so every child container finishes its own
        ' layout before the form makes its single pass.
        Me.SuspendLayout()
        '
        'renderPreview
        '
        Me.renderPreview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ' Anchored on all four sides, the view stretches with the form and keeps its margins. At
        ' the 1284 by 1001 client size these are 3 px left, 1284 - (3 + 1057) = 224 px right and
        ' 1001 - (29 + 967) = 5 px bottom.
        Me.renderPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        ' The top edge at 29 leaves room under the 24 px menu strip, which docks to the top of the
        ' form.
        Me.renderPreview.Location = New System.Drawing.Point(3, 29)
        ' Name is the string used to find a control at run time, for example with Controls.Find,
        ' and it differs from the field name. A lookup by string must use "pb1", not
        ' renderPreview.
        Me.renderPreview.Name = "pb1"
        Me.renderPreview.Size = New System.Drawing.Size(1057, 967)
        ' TabStop False and TabIndex 0 together mean the view never takes part in Tab navigation,
        ' whatever its index.
        Me.renderPreview.TabIndex = 0
        Me.renderPreview.TabStop = False
        '
        'MainTabControl
        '
        Me.MainTabControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ' Pages appear in the order of these Controls.Add calls, not in TabIndex order.
        ' LogTabPage, captioned "Plane", comes first even though its TabIndex is 4.
        Me.MainTabControl.Controls.Add(Me.LogTabPage)
        ' Following the Add order, the page indexes are Plane 0, "TabPage3" 1, General 2, Objects
        ' 3, Settings 4, and 5 for OptionsTabPage. Setting SelectedIndex to 2, for example, shows
        ' the General page.
        Me.MainTabControl.Controls.Add(Me.FirstTabPage)
        Me.MainTabControl.Controls.Add(Me.SecondTabPage)
        Me.MainTabControl.Controls.Add(Me.ThirdTabPage)
        Me.MainTabControl.Controls.Add(Me.TabPage1)
        Me.MainTabControl.Controls.Add(Me.OptionsTabPage)
        ' Both the view and this panel follow the right edge, so the gap between them stays 6 px
        ' at any form width. The view ends at width - 224, and the panel starts at width - 218.
        Me.MainTabControl.Location = New System.Drawing.Point(1066, 232)
        ' Six page headers don't fit in one row across 218 px, so Multiline wraps them onto more
        ' rows. The extra header row is why pages here start at y 40, while the single-row pages
        ' of DetailTabControl start at y 25.
        Me.MainTabControl.Multiline = True
        ' The Name string "TabControl2" differs from the field name, so a lookup by that string is
        ' what finds this control at run time.
        Me.MainTabControl.Name = "TabControl2"
        ' Index 0 is the first page added, the "Plane" page, so that page is showing when the form
        ' opens.
        Me.MainTabControl.SelectedIndex = 0
        ' 232 + 764 = 996, leaving the same 5 px bottom margin as the view at a client height of
        ' 1001. With only Top and Right anchors the height stays fixed. At a client height of
        ' 1200, the panel still ends at 996 while the view's bottom moves to 1195.
        Me.MainTabControl.Size = New System.Drawing.Size(218, 764)
        ' Among the form's direct children the indexes are view 0, this panel 4, menu 6 and
        ' PictureBox1 7. The view, this panel and the picture all have TabStop False, so Tab skips
        ' them and lands only on the controls inside the panel's pages.
        Me.MainTabControl.TabIndex = 4
        ' TabStop False keeps the Tab key from landing on the page headers. Controls inside the
        ' pages still take focus.
        Me.MainTabControl.TabStop = False
        '
        'LogTabPage
        '
        Me.LogTabPage.Controls.Add(Me.FilterGroupBox)
        ' The page's groups stack from top to bottom: Paste 26 to 121, Rotate Level label at 139,
        ' slider 155 to 197, Mode 203 to 290, Direction 310 to 392 and Floor 413 to 516. Each
        ' starts at x 15 and is 187 wide, ending at 202 on a 210 px page.
        Me.LogTabPage.Controls.Add(Me.OptionsGroupBox)
        Me.LogTabPage.Controls.Add(Me.ProxyGroupBox)
        Me.LogTabPage.Controls.Add(Me.GroupBox1)
        Me.LogTabPage.Controls.Add(Me.Label1)
        Me.LogTabPage.Controls.Add(Me.TrackBar1)
        ' Page origin (4, 40) and size 210 by 720 fill the tab control: 4 + 210 + 4 = 218 wide and
        ' 40 + 720 + 4 = 764 tall. The tab control places its pages itself, so changing these
        ' numbers alone doesn't move a page.
        Me.LogTabPage.Location = New System.Drawing.Point(4, 40)
        Me.LogTabPage.Name = "TabPage4"
        ' Padding affects only docked children. Nothing on this page docks, so the 3 px padding
        ' moves none of its controls.
        Me.LogTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.LogTabPage.Size = New System.Drawing.Size(210, 720)
        Me.LogTabPage.TabIndex = 4
        Me.LogTabPage.Text = "Plane"
        ' UseVisualStyleBackColor True paints the page with the visual style's tab background
        ' rather than its BackColor.
        Me.LogTabPage.UseVisualStyleBackColor = True
        '
        'FilterGroupBox
        '
        Me.FilterGroupBox.Controls.Add(Me.DeleteButton)
        Me.FilterGroupBox.Controls.Add(Me.SaveButton)
        Me.FilterGroupBox.Controls.Add(Me.StatusLabel)
        ' 413 + 103 = 516, so the Floor box ends 204 px above the bottom of the 720 px page.
        Me.FilterGroupBox.Location = New System.Drawing.Point(15, 413)
        ' Name strings can equal another field's identifier. FilterGroupBox is named "GroupBox6",
        ' while the field GroupBox6 is named "GroupBox7", so a lookup by name can return a
        ' different control than the same-named field.
        Me.FilterGroupBox.Name = "GroupBox6"
        Me.FilterGroupBox.Size = New System.Drawing.Size(187, 103)
        ' Tab order among siblings follows TabIndex, not position. On this page Tab reaches Mode
        ' (7), then Paste (14), Direction (15) and Floor (16). The Paste group at the top
        ' therefore comes after the Mode group below it.
        Me.FilterGroupBox.TabIndex = 16
        ' A GroupBox with TabStop False is not itself a tab stop, but the buttons inside it still
        ' are.
        Me.FilterGroupBox.TabStop = False
        Me.FilterGroupBox.Text = "Floor"
        '
        'DeleteButton
        '
        Me.DeleteButton.Location = New System.Drawing.Point(59, 51)
        Me.DeleteButton.Name = "btnRoof"
        Me.DeleteButton.Size = New System.Drawing.Size(36, 23)
        ' In this box the "+1" button has TabIndex 1 and this "-1" button has 2, so Tab moves left
        ' to right. The buttons span x 17 to 53 and 59 to 95, 6 px apart.
        Me.DeleteButton.TabIndex = 2
        Me.DeleteButton.Text = "-1"
        Me.DeleteButton.UseVisualStyleBackColor = True
        '
        'SaveButton
        '
        Me.SaveButton.Location = New System.Drawing.Point(17, 51)
        Me.SaveButton.Name = "btnAddF1"
        Me.SaveButton.Size = New System.Drawing.Size(36, 23)
        Me.SaveButton.TabIndex = 1
        Me.SaveButton.Text = "+1"
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'StatusLabel
        '
        Me.StatusLabel.AutoSize = True
        ' The caption spans y 26 to 39, leaving 12 px above the buttons at y 51.
        Me.StatusLabel.Location = New System.Drawing.Point(14, 26)
        Me.StatusLabel.Name = "Label2"
        Me.StatusLabel.Size = New System.Drawing.Size(100, 13)
        Me.StatusLabel.TabIndex = 0
        Me.StatusLabel.Text = "Floor Modification"
        '
        'OptionsGroupBox
        '
        Me.OptionsGroupBox.Controls.Add(Me.horizontalLineShapeRadio)
        Me.OptionsGroupBox.Controls.Add(Me.verticalLineShapeRadio)
        Me.OptionsGroupBox.Controls.Add(Me.crossShapeRadio)
        Me.OptionsGroupBox.Controls.Add(Me.squareShapeRadio)
        ' The four buttons sit in a 2 by 2 grid: columns at x 17 and 85, rows at y 19 and 42, so
        ' rows are 23 px apart.
        Me.OptionsGroupBox.Location = New System.Drawing.Point(15, 310)
        Me.OptionsGroupBox.Name = "GroupBox1"
        Me.OptionsGroupBox.Size = New System.Drawing.Size(187, 82)
        Me.OptionsGroupBox.TabIndex = 15
        Me.OptionsGroupBox.TabStop = False
        Me.OptionsGroupBox.Text = "Direction"
        '
        'horizontalLineShapeRadio
        '
        Me.horizontalLineShapeRadio.AutoSize = True
        Me.horizontalLineShapeRadio.Location = New System.Drawing.Point(85, 42)
        Me.horizontalLineShapeRadio.Name = "RadioButton7"
        Me.horizontalLineShapeRadio.Size = New System.Drawing.Size(79, 17)
        Me.horizontalLineShapeRadio.TabIndex = 8
        ' The caption shows exactly the literal string given here. Text is what the user sees,
        ' separate from both the field name and Name.
        Me.horizontalLineShapeRadio.Text = "RadioButton7"
        Me.horizontalLineShapeRadio.UseVisualStyleBackColor = True
        '
        'verticalLineShapeRadio
        '
        Me.verticalLineShapeRadio.AutoSize = True
        Me.verticalLineShapeRadio.Location = New System.Drawing.Point(85, 19)
        Me.verticalLineShapeRadio.Name = "RadioButton6"
        Me.verticalLineShapeRadio.Size = New System.Drawing.Size(91, 17)
        Me.verticalLineShapeRadio.TabIndex = 7
        Me.verticalLineShapeRadio.Text = "RadioButton6"
        Me.verticalLineShapeRadio.UseVisualStyleBackColor = True
        '
        'crossShapeRadio
        '
        Me.crossShapeRadio.AutoSize = True
        ' Checked sets the starting choice of the Direction group. Radio buttons in one GroupBox
        ' clear each other, so only one in the group should be Checked here. TabStop True marks it
        ' as the button the Tab key reaches in this group.
        Me.crossShapeRadio.Checked = True
        Me.crossShapeRadio.Location = New System.Drawing.Point(17, 42)
        Me.crossShapeRadio.Name = "RadioButton5"
        Me.crossShapeRadio.Size = New System.Drawing.Size(51, 17)
        Me.crossShapeRadio.TabIndex = 6
        Me.crossShapeRadio.TabStop = True
        Me.crossShapeRadio.Text = "Down"
        Me.crossShapeRadio.UseVisualStyleBackColor = True
        '
        'squareShapeRadio
        '
        Me.squareShapeRadio.AutoSize = True
        Me.squareShapeRadio.Location = New System.Drawing.Point(17, 19)
        Me.squareShapeRadio.Name = "RadioButton4"
        Me.squareShapeRadio.Size = New System.Drawing.Size(59, 17)
        Me.squareShapeRadio.TabIndex = 5
        ' Once focus is in a radio group, arrow keys move between its buttons and check them. Tab
        ' enters the group at the checked button, which is "Down" in this group.
        Me.squareShapeRadio.Text = "nothing"
        Me.squareShapeRadio.UseVisualStyleBackColor = True
        '
        'ProxyGroupBox
        '
        Me.ProxyGroupBox.Controls.Add(Me.ProxyRadioButton)
        Me.ProxyGroupBox.Controls.Add(Me.brushSizeMedRadio)
        Me.ProxyGroupBox.Controls.Add(Me.AllRadioButton)
        Me.ProxyGroupBox.Controls.Add(Me.brushSizeSmallRadio)
        Me.ProxyGroupBox.Controls.Add(Me.RadioButton1)
        Me.ProxyGroupBox.Controls.Add(Me.RadioButton2)
        ' The Paste box spans y 26 to 121. Its six buttons form three rows at y 17, 40 and 63 and
        ' two columns at x 6 or 7 and 89.
        Me.ProxyGroupBox.Location = New System.Drawing.Point(15, 26)
        Me.ProxyGroupBox.Name = "GroupBox2"
        Me.ProxyGroupBox.Size = New System.Drawing.Size(187, 95)
        Me.ProxyGroupBox.TabIndex = 14
        Me.ProxyGroupBox.TabStop = False
        Me.ProxyGroupBox.Text = "Paste"
        '
        'ProxyRadioButton
        '
        Me.ProxyRadioButton.AutoSize = True
        Me.ProxyRadioButton.Location = New System.Drawing.Point(89, 40)
        Me.ProxyRadioButton.Name = "RadioButton24"
        Me.ProxyRadioButton.Size = New System.Drawing.Size(38, 17)
        ' TabIndex values 8 to 13 in this box run None 8, After 9, Before 10, Right 11, Left 12
        ' and the last button 13. Arrow-key order inside the group follows these values.
        Me.ProxyRadioButton.TabIndex = 12
        Me.ProxyRadioButton.Text = "Left"
        Me.ProxyRadioButton.UseVisualStyleBackColor = True
        '
        'brushSizeMedRadio
        '
        Me.brushSizeMedRadio.AutoSize = True
        ' "Before" is the starting choice of the Paste group. Its five siblings start cleared.
        Me.brushSizeMedRadio.Checked = True
        Me.brushSizeMedRadio.Location = New System.Drawing.Point(7, 63)
        Me.brushSizeMedRadio.Name = "RadioButton23"
        Me.brushSizeMedRadio.Size = New System.Drawing.Size(62, 17)
        Me.brushSizeMedRadio.TabIndex = 10
        Me.brushSizeMedRadio.TabStop = True
        Me.brushSizeMedRadio.Text = "Before"
        Me.brushSizeMedRadio.UseVisualStyleBackColor = True
        '
        'AllRadioButton
        '
        Me.AllRadioButton.AutoSize = True
        Me.AllRadioButton.Location = New System.Drawing.Point(89, 63)
        Me.AllRadioButton.Name = "RadioButton22"
        Me.AllRadioButton.Size = New System.Drawing.Size(92, 17)
        Me.AllRadioButton.TabIndex = 13
        Me.AllRadioButton.Text = "RadioButton22"
        Me.AllRadioButton.UseVisualStyleBackColor = True
        '
        'brushSizeSmallRadio
        '
        Me.brushSizeSmallRadio.AutoSize = True
        Me.brushSizeSmallRadio.Location = New System.Drawing.Point(6, 40)
        Me.brushSizeSmallRadio.Name = "RadioButton21"
        Me.brushSizeSmallRadio.Size = New System.Drawing.Size(50, 17)
        Me.brushSizeSmallRadio.TabIndex = 9
        Me.brushSizeSmallRadio.Text = "After"
        Me.brushSizeSmallRadio.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(6, 17)
        Me.RadioButton1.Name = "RadioButton20"
        Me.RadioButton1.Size = New System.Drawing.Size(49, 17)
        Me.RadioButton1.TabIndex = 8
        Me.RadioButton1.Text = "None"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(89, 17)
        Me.RadioButton2.Name = "RadioButton19"
        Me.RadioButton2.Size = New System.Drawing.Size(52, 17)
        Me.RadioButton2.TabIndex = 11
        Me.RadioButton2.Text = "Right"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioButton3)
        Me.GroupBox1.Controls.Add(Me.RadioButton4)
        Me.GroupBox1.Controls.Add(Me.RadioButton5)
        Me.GroupBox1.Controls.Add(Me.RadioButton6)
        ' The Mode box spans y 203 to 290. Its buttons sit in rows at y 30 and 53 and columns at x
        ' 7 and 85.
        Me.GroupBox1.Location = New System.Drawing.Point(15, 203)
        Me.GroupBox1.Name = "GroupBox3"
        Me.GroupBox1.Size = New System.Drawing.Size(187, 87)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Mode"
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(85, 53)
        Me.RadioButton3.Name = "RadioButton28"
        Me.RadioButton3.Size = New System.Drawing.Size(57, 17)
        Me.RadioButton3.TabIndex = 7
        Me.RadioButton3.Text = "button"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        ' "Wall" is the starting choice of the Mode group.
        Me.RadioButton4.Checked = True
        Me.RadioButton4.Location = New System.Drawing.Point(7, 30)
        Me.RadioButton4.Name = "RadioButton27"
        Me.RadioButton4.Size = New System.Drawing.Size(52, 17)
        Me.RadioButton4.TabIndex = 4
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Text = "Wall"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'RadioButton5
        '
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Location = New System.Drawing.Point(85, 30)
        Me.RadioButton5.Name = "RadioButton26"
        Me.RadioButton5.Size = New System.Drawing.Size(61, 17)
        Me.RadioButton5.TabIndex = 6
        Me.RadioButton5.Text = "Sector"
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'RadioButton6
        '
        Me.RadioButton6.AutoSize = True
        Me.RadioButton6.Location = New System.Drawing.Point(7, 53)
        Me.RadioButton6.Name = "RadioButton25"
        Me.RadioButton6.Size = New System.Drawing.Size(54, 17)
        Me.RadioButton6.TabIndex = 5
        Me.RadioButton6.Text = "Floor"
        Me.RadioButton6.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        ' The label spans y 139 to 152, 3 px above the slider at y 155.
        Me.Label1.Location = New System.Drawing.Point(18, 139)
        Me.Label1.Name = "lbl_rot"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Rotate Level"
        '
        'TrackBar1
        '
        Me.TrackBar1.Location = New System.Drawing.Point(21, 155)
        ' Maximum 20 with the default Minimum of 0 gives 21 positions. Value 18 sits 18 of 20
        ' steps along, 90 percent of the way to the right.
        Me.TrackBar1.Maximum = 20
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(162, 42)
        ' TabIndex 2 is the lowest on this page, but TabStop False below takes the slider out of
        ' Tab order anyway.
        Me.TrackBar1.TabIndex = 2
        ' TabStop False means the slider is changed by mouse, not reached with the Tab key.
        Me.TrackBar1.TabStop = False
        Me.TrackBar1.Value = 18
        '
        'FirstTabPage
        '
        Me.FirstTabPage.Controls.Add(Me.GroupBox6)
        ' ServerGroupBox spans y 3 to 222 and GroupBox6 spans 230 to 449, with an 8 px gap. Their
        ' TabIndex values 8 and 9 put the upper box first in Tab order.
        Me.FirstTabPage.Controls.Add(Me.ServerGroupBox)
        Me.FirstTabPage.Location = New System.Drawing.Point(4, 40)
        Me.FirstTabPage.Name = "TabPage3"
        Me.FirstTabPage.Size = New System.Drawing.Size(210, 720)
        Me.FirstTabPage.TabIndex = 3
        Me.FirstTabPage.Text = "TabPage3"
        Me.FirstTabPage.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label4)
        Me.GroupBox6.Controls.Add(Me.Button3)
        Me.GroupBox6.Controls.Add(Me.Button4)
        Me.GroupBox6.Controls.Add(Me.PictureBox2)
        ' 230 + 219 = 449, so the Textures box ends well above the bottom of the 720 px page.
        Me.GroupBox6.Location = New System.Drawing.Point(14, 230)
        Me.GroupBox6.Name = "GroupBox7"
        Me.GroupBox6.Size = New System.Drawing.Size(189, 219)
        Me.GroupBox6.TabIndex = 9
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Textures"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        ' The "0" label sits between the "+1" button, ending at x 68, and the "-1" button,
        ' starting at x 114. Being AutoSize and anchored top-left, it grows to the right if code
        ' writes a longer number.
        Me.Label4.Location = New System.Drawing.Point(82, 168)
        Me.Label4.Name = "lbl_obj"
        Me.Label4.Size = New System.Drawing.Size(13, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "0"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(114, 163)
        ' The right edge 114 + 40 = 154 lines up with the picture box's right edge 26 + 128 = 154.
        ' The "+1" button's left edge at 28 sits 2 px inside the picture's left edge.
        Me.Button3.Name = "btnRemove"
        Me.Button3.Size = New System.Drawing.Size(40, 23)
        Me.Button3.TabIndex = 2
        Me.Button3.Text = "-1"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(28, 163)
        Me.Button4.Name = "Button1"
        Me.Button4.Size = New System.Drawing.Size(40, 23)
        Me.Button4.TabIndex = 1
        Me.Button4.Text = "+1"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        ' The picture spans y 31 to 159, and the buttons begin 4 px lower at y 163.
        Me.PictureBox2.Location = New System.Drawing.Point(26, 31)
        Me.PictureBox2.Name = "pb_textures"
        ' This box keeps the default Normal size mode. An image larger than 128 by 128 is clipped
        ' at the right and bottom rather than scaled.
        Me.PictureBox2.Size = New System.Drawing.Size(128, 128)
        Me.PictureBox2.TabIndex = 0
        Me.PictureBox2.TabStop = False
        '
        'ServerGroupBox
        '
        Me.ServerGroupBox.Controls.Add(Me.ServerLabel)
        Me.ServerGroupBox.Controls.Add(Me.ConnectButton)
        Me.ServerGroupBox.Controls.Add(Me.DisconnectButton)
        Me.ServerGroupBox.Controls.Add(Me.StatusPictureBox)
        ' This box repeats GroupBox6's inner layout at the same coordinates. Each group box is its
        ' own container, so the matching child positions don't collide.
        Me.ServerGroupBox.Location = New System.Drawing.Point(13, 3)
        Me.ServerGroupBox.Name = "GroupBox8"
        Me.ServerGroupBox.Size = New System.Drawing.Size(189, 219)
        Me.ServerGroupBox.TabIndex = 8
        Me.ServerGroupBox.TabStop = False
        Me.ServerGroupBox.Text = "TabPage3"
        '
        'ServerLabel
        '
        Me.ServerLabel.AutoSize = True
        ' The same (82, 168) as Label4 is measured from this box's corner, not from the page.
        Me.ServerLabel.Location = New System.Drawing.Point(82, 168)
        Me.ServerLabel.Name = "Label44"
        Me.ServerLabel.Size = New System.Drawing.Size(13, 13)
        Me.ServerLabel.TabIndex = 10
        Me.ServerLabel.Text = "0"
        '
        'ConnectButton
        '
        Me.ConnectButton.Location = New System.Drawing.Point(114, 163)
        ' The Name strings of ConnectButton and DisconnectButton are "Button4" and "Button3", the
        ' reverse of the Names that the fields Button3 and Button4 carry in the Textures group.
        Me.ConnectButton.Name = "Button4"
        Me.ConnectButton.Size = New System.Drawing.Size(40, 23)
        ' As in the Textures box, the left "+1" button (TabIndex 1) is reached before this right
        ' "-1" button (TabIndex 2).
        Me.ConnectButton.TabIndex = 2
        Me.ConnectButton.Text = "-1"
        Me.ConnectButton.UseVisualStyleBackColor = True
        '
        'DisconnectButton
        '
        Me.DisconnectButton.Location = New System.Drawing.Point(28, 163)
        Me.DisconnectButton.Name = "Button3"
        Me.DisconnectButton.Size = New System.Drawing.Size(40, 23)
        Me.DisconnectButton.TabIndex = 1
        Me.DisconnectButton.Text = "+1"
        Me.DisconnectButton.UseVisualStyleBackColor = True
        '
        'StatusPictureBox
        '
        Me.StatusPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        ' As with PictureBox2, the default Normal size mode clips an image larger than 128 by 128
        ' instead of scaling it.
        Me.StatusPictureBox.Location = New System.Drawing.Point(26, 31)
        Me.StatusPictureBox.Name = "PictureBox4"
        Me.StatusPictureBox.Size = New System.Drawing.Size(128, 128)
        Me.StatusPictureBox.TabIndex = 0
        Me.StatusPictureBox.TabStop = False
        '
        'SecondTabPage
        '
        Me.SecondTabPage.Controls.Add(Me.DetailTabControl)
        Me.SecondTabPage.Location = New System.Drawing.Point(4, 40)
        Me.SecondTabPage.Name = "TabPage1"
        ' DetailTabControl isn't docked, so this padding doesn't move it. Its (6, 6) location
        ' alone sets its place.
        Me.SecondTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.SecondTabPage.Size = New System.Drawing.Size(210, 720)
        Me.SecondTabPage.TabIndex = 1
        Me.SecondTabPage.Text = "General"
        Me.SecondTabPage.UseVisualStyleBackColor = True
        '
        'DetailTabControl
        '
        Me.DetailTabControl.Controls.Add(Me.HeaderTabPage)
        Me.DetailTabControl.Controls.Add(Me.BodyTabPage)
        ' 6 + 198 + 6 = 210 and 6 + 708 + 6 = 720, so the inner tab control fills the page with a
        ' 6 px border. It has no anchor beyond the default, so its size stays fixed.
        Me.DetailTabControl.Location = New System.Drawing.Point(6, 6)
        Me.DetailTabControl.Name = "prev_tc"
        ' SelectedIndex 1 opens this inner control on BodyTabPage, captioned "Model Browser",
        ' rather than on the first page, "General".
        Me.DetailTabControl.SelectedIndex = 1
        Me.DetailTabControl.Size = New System.Drawing.Size(198, 708)
        Me.DetailTabControl.TabIndex = 9
        '
        'HeaderTabPage
        '
        Me.HeaderTabPage.Controls.Add(Me.RandomTreeBrushCheckBox)
        ' The page stacks label and combo pairs: labels at x 33 over combos at x 36, at y 37 and
        ' 53, 77 and 95, and 120 and 140. Below them come the check box at 167, the buttons at 199
        ' and 227, and the item list box at 258.
        Me.HeaderTabPage.Controls.Add(Me.ModifySelectionButton)
        Me.HeaderTabPage.Controls.Add(Me.GroupBox9)
        Me.HeaderTabPage.Controls.Add(Me.DeleteItemButton)
        Me.HeaderTabPage.Controls.Add(Me.UserLabel)
        Me.HeaderTabPage.Controls.Add(Me.MessageCountLabel)
        Me.HeaderTabPage.Controls.Add(Me.objectFamilyCombo)
        Me.HeaderTabPage.Controls.Add(Me.objectPlayerOwnCombo)
        Me.HeaderTabPage.Controls.Add(Me.objectTypeCombo)
        Me.HeaderTabPage.Controls.Add(Me.objectCreateButton)
        Me.HeaderTabPage.Controls.Add(Me.PasswordLabel)
        ' 4 + 190 + 4 = 198 and 25 + 679 + 4 = 708, so this page fills DetailTabControl below its
        ' single 25 px header row.
        Me.HeaderTabPage.Location = New System.Drawing.Point(4, 25)
        Me.HeaderTabPage.Name = "TabPageEX5"
        Me.HeaderTabPage.Size = New System.Drawing.Size(190, 679)
        Me.HeaderTabPage.TabIndex = 0
        Me.HeaderTabPage.Text = "General"
        '
        'RandomTreeBrushCheckBox
        '
        Me.RandomTreeBrushCheckBox.AutoSize = True
        ' The check box at y 167 sits between the team combo, which ends at 161, and the Spawn
        ' button at 199.
        Me.RandomTreeBrushCheckBox.Location = New System.Drawing.Point(35, 167)
        Me.RandomTreeBrushCheckBox.Name = "CheckBox7"
        Me.RandomTreeBrushCheckBox.Size = New System.Drawing.Size(121, 17)
        ' 15 is the highest TabIndex on this page. Tab goes family combo 0, type combo 1, Spawn 6,
        ' team combo 7, "Add Item" 12, the list inside GroupBox9 13 and "Remove" 14, and reaches
        ' this check box at y 167 last.
        Me.RandomTreeBrushCheckBox.TabIndex = 15
        Me.RandomTreeBrushCheckBox.Text = "show all item models"
        Me.RandomTreeBrushCheckBox.UseVisualStyleBackColor = True
        '
        'ModifySelectionButton
        '
        Me.ModifySelectionButton.Location = New System.Drawing.Point(9, 227)
        ' "Remove" spans x 9 to 75 and "Add Item" spans 115 to 181. Both run from y 227 to 249, 9
        ' px above the item list box at 258.
        Me.ModifySelectionButton.Name = "btnRemoveItem"
        Me.ModifySelectionButton.Size = New System.Drawing.Size(66, 22)
        Me.ModifySelectionButton.TabIndex = 14
        Me.ModifySelectionButton.Text = "Remove"
        Me.ModifySelectionButton.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.mapObjectsList)
        Me.GroupBox9.Location = New System.Drawing.Point(3, 258)
        Me.GroupBox9.Name = "GroupBox10"
        ' The box spans x 3 to 187 on a 190 px page and ends at 258 + 378 = 636, leaving 43 px
        ' below it.
        Me.GroupBox9.Size = New System.Drawing.Size(184, 378)
        Me.GroupBox9.TabIndex = 13
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Item list"
        '
        'mapObjectsList
        '
        Me.mapObjectsList.FormattingEnabled = True
        Me.mapObjectsList.Location = New System.Drawing.Point(6, 29)
        Me.mapObjectsList.Name = "lb_items"
        ' The list spans x 6 to 178, 6 px inside the 184 px box, and y 29 to 371, ending 7 px
        ' above the box's bottom.
        Me.mapObjectsList.Size = New System.Drawing.Size(172, 342)
        ' TabIndex counts only among siblings in the same container. The list is GroupBox9's only
        ' child, so this value doesn't affect where Tab goes.
        Me.mapObjectsList.TabIndex = 10
        '
        'DeleteItemButton
        '
        Me.DeleteItemButton.Location = New System.Drawing.Point(115, 227)
        Me.DeleteItemButton.Name = "btnAddItem"
        Me.DeleteItemButton.Size = New System.Drawing.Size(66, 22)
        Me.DeleteItemButton.TabIndex = 12
        Me.DeleteItemButton.Text = "Add Item"
        Me.DeleteItemButton.UseVisualStyleBackColor = True
        '
        'UserLabel
        '
        Me.UserLabel.AutoSize = True
        Me.UserLabel.Location = New System.Drawing.Point(33, 37)
        Me.UserLabel.Name = "Label3"
        Me.UserLabel.Size = New System.Drawing.Size(70, 13)
        Me.UserLabel.TabIndex = 4
        Me.UserLabel.Text = "Item Special"
        '
        'MessageCountLabel
        '
        Me.MessageCountLabel.AutoSize = True
        Me.MessageCountLabel.Location = New System.Drawing.Point(33, 120)
        Me.MessageCountLabel.Name = "Label9"
        Me.MessageCountLabel.Size = New System.Drawing.Size(36, 13)
        Me.MessageCountLabel.TabIndex = 8
        Me.MessageCountLabel.Text = "Team"
        '
        'objectFamilyCombo
        '
        Me.objectFamilyCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ' FormattingEnabled True lets the Format event and FormatString change how items are
        ' shown, if code sets them. The stored items stay as added.
        Me.objectFamilyCombo.FormattingEnabled = True
        ' With DropDownList the user can only pick an existing item and can't type. No items are
        ' added here, so the list is empty and SelectedIndex is -1 until code fills it.
        Me.objectFamilyCombo.Location = New System.Drawing.Point(36, 53)
        Me.objectFamilyCombo.Name = "cb_items2"
        Me.objectFamilyCombo.Size = New System.Drawing.Size(120, 21)
        Me.objectFamilyCombo.TabIndex = 0
        '
        'objectPlayerOwnCombo
        '
        Me.objectPlayerOwnCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.objectPlayerOwnCombo.FormattingEnabled = True
        ' List order fixes the indexes: Random 0, Red 1, Green 2, Blue 3. Nothing is preselected,
        ' so SelectedIndex is -1 until a choice is made.
        Me.objectPlayerOwnCombo.Items.AddRange(New Object() {"Random", "Red", "Green", "Blue"})
        Me.objectPlayerOwnCombo.Location = New System.Drawing.Point(36, 140)
        Me.objectPlayerOwnCombo.Name = "cb_teampp"
        Me.objectPlayerOwnCombo.Size = New System.Drawing.Size(120, 21)
        ' TabIndex 7 puts this combo after the Spawn button (6) in Tab order, even though it sits
        ' above that button.
        Me.objectPlayerOwnCombo.TabIndex = 7
        '
        'objectTypeCombo
        '
        Me.objectTypeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.objectTypeCombo.FormattingEnabled = True
        ' Like the family combo, this DropDownList starts empty with no selection.
        Me.objectTypeCombo.Location = New System.Drawing.Point(36, 95)
        Me.objectTypeCombo.Name = "cb_items1"
        Me.objectTypeCombo.Size = New System.Drawing.Size(120, 21)
        Me.objectTypeCombo.TabIndex = 1
        '
        'objectCreateButton
        '
        Me.objectCreateButton.Location = New System.Drawing.Point(9, 199)
        ' Spawn spans y 199 to 221, 6 px above the "Remove" and "Add Item" row at 227.
        Me.objectCreateButton.Name = "btnSelSpawn"
        Me.objectCreateButton.Size = New System.Drawing.Size(66, 22)
        Me.objectCreateButton.TabIndex = 6
        Me.objectCreateButton.Text = "Spawn"
        Me.objectCreateButton.UseVisualStyleBackColor = True
        '
        'PasswordLabel
        '
        Me.PasswordLabel.AutoSize = True
        ' This "item1" caption at y 77 sits directly over objectTypeCombo at y 95.
        Me.PasswordLabel.Location = New System.Drawing.Point(33, 77)
        Me.PasswordLabel.Name = "lblspawn"
        Me.PasswordLabel.Size = New System.Drawing.Size(31, 13)
        Me.PasswordLabel.TabIndex = 3
        Me.PasswordLabel.Text = "item1"
        '
        'BodyTabPage
        '
        Me.BodyTabPage.Controls.Add(Me.SettingsGroupBox)
        ' The page has a left column at x 5 to 9 and a right column at x 95 to 103, above
        ' AuthGroupBox at y 198 and SettingsGroupBox at 431.
        Me.BodyTabPage.Controls.Add(Me.CellRadiusTextBox)
        Me.BodyTabPage.Controls.Add(Me.InactiveTimeLabel)
        Me.BodyTabPage.Controls.Add(Me.InactiveTimeTextBox)
        Me.BodyTabPage.Controls.Add(Me.CellRadiusLabel)
        Me.BodyTabPage.Controls.Add(Me.StartInactiveCheckBox)
        ' The page's own children use TabIndex 10 to 29, while the children of SettingsGroupBox
        ' use 23 to 26 as well. Because TabIndex is counted per container, those values never
        ' compete.
        Me.BodyTabPage.Controls.Add(Me.PlayerOwnedCheckBox)
        Me.BodyTabPage.Controls.Add(Me.AuthGroupBox)
        Me.BodyTabPage.Controls.Add(Me.HostLabel)
        Me.BodyTabPage.Controls.Add(Me.numTimesText)
        Me.BodyTabPage.Controls.Add(Me.numUnitsText)
        Me.BodyTabPage.Controls.Add(Me.prayTimeText)
        Me.BodyTabPage.Controls.Add(Me.SizeLabel)
        Me.BodyTabPage.Controls.Add(Me.stoneTypeCombo)
        Me.BodyTabPage.Controls.Add(Me.DateLabel)
        Me.BodyTabPage.Controls.Add(Me.SubjectLabel)
        ' Same origin and size as HeaderTabPage, 4 + 190 + 4 = 198 wide and 25 + 679 + 4 = 708
        ' tall.
        Me.BodyTabPage.Location = New System.Drawing.Point(4, 25)
        Me.BodyTabPage.Name = "TabPageEX1"
        Me.BodyTabPage.Size = New System.Drawing.Size(190, 679)
        Me.BodyTabPage.TabIndex = 1
        Me.BodyTabPage.Text = "Model Browser"
        '
        'SettingsGroupBox
        '
        Me.SettingsGroupBox.Controls.Add(Me.ExtraTextBox)
        Me.SettingsGroupBox.Controls.Add(Me.ExtraLabel)
        Me.SettingsGroupBox.Controls.Add(Me.PositionTextBox)
        Me.SettingsGroupBox.Controls.Add(Me.DiscoveryInfoComboBox)
        Me.SettingsGroupBox.Controls.Add(Me.DiscoveryLabel)
        Me.SettingsGroupBox.Controls.Add(Me.PositionLabel)
        ' 431 + 223 = 654, 25 px above the page's bottom at 679. AuthGroupBox ends at 198 + 214 =
        ' 412, 19 px above this box.
        Me.SettingsGroupBox.Location = New System.Drawing.Point(3, 431)
        ' Name and Text here are returned by StringResolver.DecodeString when this method runs, so
        ' the captions don't appear in this file. The integer passed in is all this file holds of
        ' each string.
        Me.SettingsGroupBox.Name = StringResolver.DecodeString(1445694772)
        Me.SettingsGroupBox.Size = New System.Drawing.Size(184, 223)
        ' TabIndex 29 is the highest on the page, so the controls inside this box are reached last
        ' with Tab.
        Me.SettingsGroupBox.TabIndex = 29
        Me.SettingsGroupBox.TabStop = False
        Me.SettingsGroupBox.Text = StringResolver.DecodeString(1445694756)
        '
        'ExtraTextBox
        '
        Me.ExtraTextBox.Location = New System.Drawing.Point(12, 136)
        Me.ExtraTextBox.Name = StringResolver.DecodeString(1445694927)
        ' A single-line TextBox sets its own height from its font, so the 20 px here holds only
        ' while the font matches the design font.
        Me.ExtraTextBox.Size = New System.Drawing.Size(85, 20)
        Me.ExtraTextBox.TabIndex = 26
        '
        'ExtraLabel
        '
        Me.ExtraLabel.AutoSize = True
        Me.ExtraLabel.Location = New System.Drawing.Point(9, 116)
        Me.ExtraLabel.Name = StringResolver.DecodeString(1445694974)
        Me.ExtraLabel.Size = New System.Drawing.Size(53, 13)
        Me.ExtraLabel.TabIndex = 25
        Me.ExtraLabel.Text = StringResolver.DecodeString(1445694956)
        '
        'PositionTextBox
        '
        Me.PositionTextBox.Location = New System.Drawing.Point(12, 93)
        ' PositionTextBox spans y 93 to 113, just under the label at 73. ExtraTextBox sits at 136,
        ' under the label at 116.
        Me.PositionTextBox.Name = StringResolver.DecodeString(1445694876)
        Me.PositionTextBox.Size = New System.Drawing.Size(85, 20)
        Me.PositionTextBox.TabIndex = 24
        '
        'DiscoveryInfoComboBox
        '
        Me.DiscoveryInfoComboBox.FormattingEnabled = True
        ' The five entries get indexes 0 to 4 in this order. DropDownStyle is left at DropDown, so
        ' the user may also type text that matches no entry, and SelectedIndex is then -1.
        Me.DiscoveryInfoComboBox.Items.AddRange(New Object() {StringResolver.DecodeString(1445694867), StringResolver.DecodeString(1445694911), StringResolver.DecodeString(1445694895), StringResolver.DecodeString(1445694883), StringResolver.DecodeString(1445694550)})
        Me.DiscoveryInfoComboBox.Location = New System.Drawing.Point(12, 49)
        Me.DiscoveryInfoComboBox.Name = StringResolver.DecodeString(1445694534)
        Me.DiscoveryInfoComboBox.Size = New System.Drawing.Size(120, 21)
        ' This box shares TabIndex 23 with DiscoveryLabel. A label never takes focus, so the tie
        ' doesn't change where Tab goes.
        Me.DiscoveryInfoComboBox.TabIndex = 23
        '
        'DiscoveryLabel
        '
        Me.DiscoveryLabel.AutoSize = True
        Me.DiscoveryLabel.Location = New System.Drawing.Point(9, 73)
        Me.DiscoveryLabel.Name = StringResolver.DecodeString(1445694573)
        Me.DiscoveryLabel.Size = New System.Drawing.Size(56, 13)
        Me.DiscoveryLabel.TabIndex = 23
        Me.DiscoveryLabel.Text = StringResolver.DecodeString(1445694563)
        '
        'PositionLabel
        '
        Me.PositionLabel.AutoSize = True
        Me.PositionLabel.Location = New System.Drawing.Point(9, 31)
        Me.PositionLabel.Name = StringResolver.DecodeString(1445694477)
        Me.PositionLabel.Size = New System.Drawing.Size(31, 13)
        Me.PositionLabel.TabIndex = 24
        ' Like the other "item1" labels, this caption is a literal string rather than a
        ' StringResolver.DecodeString result. It shares TabIndex 24 with PositionTextBox, which
        ' only the text box uses for focus.
        Me.PositionLabel.Text = "item1"
        '
        'CellRadiusTextBox
        '
        Me.CellRadiusTextBox.Location = New System.Drawing.Point(103, 121)
        ' The label at y 105, 13 px tall, ends at 118, so this box at 121 sits 16 px below the
        ' label's top.
        Me.CellRadiusTextBox.Name = StringResolver.DecodeString(1445694467)
        Me.CellRadiusTextBox.Size = New System.Drawing.Size(63, 20)
        Me.CellRadiusTextBox.TabIndex = 28
        '
        'InactiveTimeLabel
        '
        Me.InactiveTimeLabel.AutoSize = True
        Me.InactiveTimeLabel.Location = New System.Drawing.Point(100, 105)
        Me.InactiveTimeLabel.Name = StringResolver.DecodeString(1445694509)
        Me.InactiveTimeLabel.Size = New System.Drawing.Size(60, 13)
        Me.InactiveTimeLabel.TabIndex = 27
        Me.InactiveTimeLabel.Text = StringResolver.DecodeString(1445694499)
        '
        'InactiveTimeTextBox
        '
        Me.InactiveTimeTextBox.Location = New System.Drawing.Point(103, 163)
        ' 147 + 16 = 163 gives this box the same 16 px offset under the label above it. Its
        ' TabIndex 26 is below CellRadiusTextBox's 28, so Tab reaches this lower box before the
        ' upper one at y 121.
        Me.InactiveTimeTextBox.Name = StringResolver.DecodeString(1445694669)
        Me.InactiveTimeTextBox.Size = New System.Drawing.Size(63, 20)
        Me.InactiveTimeTextBox.TabIndex = 26
        '
        'CellRadiusLabel
        '
        Me.CellRadiusLabel.AutoSize = True
        Me.CellRadiusLabel.Location = New System.Drawing.Point(100, 147)
        Me.CellRadiusLabel.Name = StringResolver.DecodeString(1445694708)
        Me.CellRadiusLabel.Size = New System.Drawing.Size(71, 13)
        Me.CellRadiusLabel.TabIndex = 25
        Me.CellRadiusLabel.Text = StringResolver.DecodeString(1445694698)
        '
        'StartInactiveCheckBox
        '
        Me.StartInactiveCheckBox.AutoSize = True
        ' The two check boxes stack at y 60 and 83, 23 px apart. Checked is never set, so both
        ' start cleared.
        Me.StartInactiveCheckBox.Location = New System.Drawing.Point(95, 83)
        Me.StartInactiveCheckBox.Name = "CheckBox1"
        Me.StartInactiveCheckBox.Size = New System.Drawing.Size(89, 17)
        Me.StartInactiveCheckBox.TabIndex = 24
        Me.StartInactiveCheckBox.Text = "Preview GIF"
        Me.StartInactiveCheckBox.UseVisualStyleBackColor = True
        '
        'PlayerOwnedCheckBox
        '
        Me.PlayerOwnedCheckBox.AutoSize = True
        Me.PlayerOwnedCheckBox.Location = New System.Drawing.Point(95, 60)
        Me.PlayerOwnedCheckBox.Name = "CheckBox2"
        Me.PlayerOwnedCheckBox.Size = New System.Drawing.Size(92, 17)
        Me.PlayerOwnedCheckBox.TabIndex = 23
        Me.PlayerOwnedCheckBox.Text = "Auto Preview"
        ' TabIndex 23 puts this upper check box ahead of the lower one (24).
        Me.PlayerOwnedCheckBox.UseVisualStyleBackColor = True
        '
        'AuthGroupBox
        '
        Me.AuthGroupBox.Controls.Add(Me.deleteTriggerButton)
        Me.AuthGroupBox.Controls.Add(Me.addTriggerButton)
        Me.AuthGroupBox.Controls.Add(Me.stoneTriggersList)
        ' The box spans y 198 to 412 and x 3 to 187, inside the 190 px page.
        Me.AuthGroupBox.Location = New System.Drawing.Point(3, 198)
        Me.AuthGroupBox.Name = StringResolver.DecodeString(1445694334)
        Me.AuthGroupBox.Size = New System.Drawing.Size(184, 214)
        Me.AuthGroupBox.TabIndex = 21
        Me.AuthGroupBox.TabStop = False
        Me.AuthGroupBox.Text = StringResolver.DecodeString(1445694318)
        '
        'deleteTriggerButton
        '
        Me.deleteTriggerButton.Location = New System.Drawing.Point(107, 179)
        ' The two buttons share y 179 and span x 9 to 73 and 107 to 171. They are 21 px tall,
        ' ending at 200 inside the 214 px box.
        Me.deleteTriggerButton.Name = StringResolver.DecodeString(1445694235)
        Me.deleteTriggerButton.Size = New System.Drawing.Size(64, 21)
        Me.deleteTriggerButton.TabIndex = 2
        Me.deleteTriggerButton.Text = "Add Item"
        Me.deleteTriggerButton.UseVisualStyleBackColor = True
        '
        'addTriggerButton
        '
        Me.addTriggerButton.Location = New System.Drawing.Point(9, 179)
        Me.addTriggerButton.Name = StringResolver.DecodeString(1445694269)
        Me.addTriggerButton.Size = New System.Drawing.Size(64, 21)
        Me.addTriggerButton.TabIndex = 1
        Me.addTriggerButton.Text = StringResolver.DecodeString(1445694249)
        Me.addTriggerButton.UseVisualStyleBackColor = True
        '
        'stoneTriggersList
        '
        Me.stoneTriggersList.FormattingEnabled = True
        ' The list spans y 26 to 173, leaving 6 px above the buttons at 179.
        Me.stoneTriggersList.Location = New System.Drawing.Point(6, 26)
        Me.stoneTriggersList.Name = StringResolver.DecodeString(1445694243)
        Me.stoneTriggersList.Size = New System.Drawing.Size(172, 147)
        Me.stoneTriggersList.TabIndex = 0
        '
        'HostLabel
        '
        Me.HostLabel.AutoSize = True
        ' The label at y 104 sits over numTimesText at 120, 16 px lower, matching the pattern in
        ' the right-hand column.
        Me.HostLabel.Location = New System.Drawing.Point(6, 104)
        Me.HostLabel.Name = StringResolver.DecodeString(1445694410)
        Me.HostLabel.Size = New System.Drawing.Size(65, 13)
        Me.HostLabel.TabIndex = 20
        Me.HostLabel.Text = StringResolver.DecodeString(1445694463)
        '
        'numTimesText
        '
        Me.numTimesText.Location = New System.Drawing.Point(8, 120)
        Me.numTimesText.Name = StringResolver.DecodeString(1445694440)
        Me.numTimesText.Size = New System.Drawing.Size(60, 20)
        ' On this page's left column Tab reaches prayTimeText (17, at y 81), then numUnitsText
        ' (18, at y 163), then this box (19, at y 120), not top to bottom.
        Me.numTimesText.TabIndex = 19
        '
        'numUnitsText
        '
        Me.numUnitsText.Location = New System.Drawing.Point(8, 163)
        Me.numUnitsText.Name = StringResolver.DecodeString(1445694363)
        Me.numUnitsText.Size = New System.Drawing.Size(63, 20)
        Me.numUnitsText.TabIndex = 18
        '
        'prayTimeText
        '
        Me.prayTimeText.Location = New System.Drawing.Point(9, 81)
        Me.prayTimeText.Name = StringResolver.DecodeString(1445694342)
        Me.prayTimeText.Size = New System.Drawing.Size(59, 20)
        Me.prayTimeText.TabIndex = 17
        '
        'SizeLabel
        '
        Me.SizeLabel.AutoSize = True
        Me.SizeLabel.Location = New System.Drawing.Point(5, 147)
        Me.SizeLabel.Name = "Label4"
        Me.SizeLabel.Size = New System.Drawing.Size(77, 13)
        Me.SizeLabel.TabIndex = 16
        ' This literal caption at y 147 sits over numUnitsText at y 163.
        Me.SizeLabel.Text = "animation type"
        '
        'stoneTypeCombo
        '
        Me.stoneTypeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ' Six entries with indexes 0 to 5. DropDownList allows only those, and with no starting
        ' selection SelectedIndex is -1.
        Me.stoneTypeCombo.Items.AddRange(New Object() {StringResolver.DecodeString(1445694035), StringResolver.DecodeString(1445694079), StringResolver.DecodeString(1445694063), StringResolver.DecodeString(1445693974), StringResolver.DecodeString(1445694009), StringResolver.DecodeString(1445693995)})
        Me.stoneTypeCombo.Location = New System.Drawing.Point(8, 24)
        Me.stoneTypeCombo.Name = StringResolver.DecodeString(1445694160)
        Me.stoneTypeCombo.Size = New System.Drawing.Size(120, 21)
        ' TabIndex 10 is the lowest among this page's children, so Tab lands on this combo first
        ' when focus enters the page.
        Me.stoneTypeCombo.TabIndex = 10
        '
        'DateLabel
        '
        Me.DateLabel.AutoSize = True
        Me.DateLabel.Location = New System.Drawing.Point(6, 61)
        Me.DateLabel.Name = "Label6"
        Me.DateLabel.Size = New System.Drawing.Size(76, 13)
        Me.DateLabel.TabIndex = 14
        ' The label at y 61 sits over prayTimeText at 81.
        Me.DateLabel.Text = "Scaling Factor"
        '
        'SubjectLabel
        '
        Me.SubjectLabel.AutoSize = True
        Me.SubjectLabel.Location = New System.Drawing.Point(5, 6)
        Me.SubjectLabel.Name = StringResolver.DecodeString(1445694110)
        Me.SubjectLabel.Size = New System.Drawing.Size(31, 13)
        Me.SubjectLabel.TabIndex = 12
        ' This caption at (5, 6) sits over stoneTypeCombo at y 24.
        Me.SubjectLabel.Text = "item1"
        '
        'ThirdTabPage
        '
        Me.ThirdTabPage.Location = New System.Drawing.Point(4, 40)
        Me.ThirdTabPage.Name = "TabPage5"
        Me.ThirdTabPage.Size = New System.Drawing.Size(210, 720)
        Me.ThirdTabPage.TabIndex = 2
        Me.ThirdTabPage.Text = "Objects"
        Me.ThirdTabPage.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox7)
        Me.TabPage1.Controls.Add(Me.GroupBox8)
        ' The Animations box spans y 12 to 347 and the Browse box spans 353 to 701, both inside
        ' the 720 px page. Their TabIndex values 3 and 4 put the upper box first.
        Me.TabPage1.Location = New System.Drawing.Point(4, 40)
        Me.TabPage1.Name = "TabPage6"
        Me.TabPage1.Size = New System.Drawing.Size(210, 720)
        Me.TabPage1.TabIndex = 5
        Me.TabPage1.Text = "Settings"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.objectOnlyCheck)
        Me.GroupBox7.Controls.Add(Me.TextBox1)
        Me.GroupBox7.Controls.Add(Me.Button5)
        Me.GroupBox7.Controls.Add(Me.Label5)
        Me.GroupBox7.Controls.Add(Me.Label6)
        Me.GroupBox7.Controls.Add(Me.ComboBox1)
        Me.GroupBox7.Controls.Add(Me.Label7)
        Me.GroupBox7.Controls.Add(Me.Button6)
        Me.GroupBox7.Controls.Add(Me.TextBox2)
        ' 353 + 348 = 701, leaving 19 px of the page below the box.
        Me.GroupBox7.Location = New System.Drawing.Point(12, 353)
        Me.GroupBox7.Name = "GroupBox9"
        Me.GroupBox7.Size = New System.Drawing.Size(188, 348)
        Me.GroupBox7.TabIndex = 4
        Me.GroupBox7.TabStop = False
        ' Inside this box Tab runs TextBox2 0, Button6 1, ComboBox1 3, Button5 6 at y 149,
        ' TextBox1 7 at y 185, then objectOnlyCheck 8 at y 118. So the check box is reached after
        ' the controls below it.
        Me.GroupBox7.Text = "Browse"
        '
        'objectOnlyCheck
        '
        Me.objectOnlyCheck.AutoSize = True
        Me.objectOnlyCheck.Location = New System.Drawing.Point(12, 118)
        Me.objectOnlyCheck.Name = StringResolver.DecodeString(1445693807)
        Me.objectOnlyCheck.Size = New System.Drawing.Size(86, 17)
        Me.objectOnlyCheck.TabIndex = 8
        Me.objectOnlyCheck.Text = StringResolver.DecodeString(1445693720)
        Me.objectOnlyCheck.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(6, 185)
        ' A read-only multiline box with a vertical scroll bar shows text that code writes. The
        ' user can still select and copy it but can't edit it. The Control back color above blends
        ' it into the group box.
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "pb_a2"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        ' The box spans x 6 to 182, 6 px inside the 188 px box, and y 185 to 309, 14 px above
        ' Label5 at 323.
        Me.TextBox1.Size = New System.Drawing.Size(176, 124)
        Me.TextBox1.TabIndex = 7
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(42, 149)
        ' (188 - 102) / 2 = 43, so the button at x 42 is within 1 px of centered in the box.
        Me.Button5.Name = StringResolver.DecodeString(1445693752)
        Me.Button5.Size = New System.Drawing.Size(102, 22)
        Me.Button5.TabIndex = 6
        Me.Button5.Text = StringResolver.DecodeString(1445693739)
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(20, 323)
        Me.Label5.Name = "Label36"
        Me.Label5.Size = New System.Drawing.Size(152, 13)
        Me.Label5.TabIndex = 5
        ' AutoSize makes the label as wide as this text. At 152 px it spans x 20 to 172 inside the
        ' 188 px box.
        Me.Label5.Text = "Left Click to Edit Model Animation"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 75)
        Me.Label6.Name = StringResolver.DecodeString(1445693929)
        Me.Label6.Size = New System.Drawing.Size(41, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = StringResolver.DecodeString(1445693854)
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        ' Seven entries with indexes 0 to 6. DropDownStyle is left at DropDown, so typed text need
        ' not match any entry.
        Me.ComboBox1.Items.AddRange(New Object() {StringResolver.DecodeString(1445693836), StringResolver.DecodeString(1445693828), StringResolver.DecodeString(1445693884), StringResolver.DecodeString(1445693876), StringResolver.DecodeString(1445693868), StringResolver.DecodeString(1445693860), StringResolver.DecodeString(1445693532)})
        Me.ComboBox1.Location = New System.Drawing.Point(12, 91)
        Me.ComboBox1.Name = "cbModelFileTypes"
        Me.ComboBox1.Size = New System.Drawing.Size(76, 21)
        Me.ComboBox1.TabIndex = 3
        ' Text uses the same StringResolver.DecodeString argument as the first entry, so the box
        ' opens showing that entry's string.
        Me.ComboBox1.Text = StringResolver.DecodeString(1445693836)
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(9, 22)
        Me.Label7.Name = "Label35"
        Me.Label7.Size = New System.Drawing.Size(53, 13)
        Me.Label7.TabIndex = 2
        ' The label at y 22 sits over TextBox2 and Button6 at y 38.
        Me.Label7.Text = "File Type"
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(139, 38)
        ' The button spans x 139 to 182 beside TextBox2's 12 to 133, a 6 px gap. It shares
        ' TextBox2's top of 38 and its 20 px height.
        Me.Button6.Name = StringResolver.DecodeString(1445693541)
        Me.Button6.Size = New System.Drawing.Size(43, 20)
        Me.Button6.TabIndex = 1
        Me.Button6.Text = StringResolver.DecodeString(1445693463)
        Me.Button6.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(12, 38)
        Me.TextBox2.Name = "tb_model"
        Me.TextBox2.Size = New System.Drawing.Size(121, 20)
        ' TabIndex 0 makes the model text box the first stop in the Browse group.
        Me.TextBox2.TabIndex = 0
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.doSymButton)
        ' The picture spans y 29 to 157 and the three radio buttons sit at y 179, 202 and 225. The
        ' Load button spans x 119 to 183 and y 305 to 329 inside the 335 px box.
        Me.GroupBox8.Controls.Add(Me.RadioButton21)
        Me.GroupBox8.Controls.Add(Me.RadioButton22)
        Me.GroupBox8.Controls.Add(Me.RadioButton23)
        Me.GroupBox8.Controls.Add(Me.PictureBox3)
        Me.GroupBox8.Location = New System.Drawing.Point(11, 12)
        Me.GroupBox8.Name = "GroupBox4"
        Me.GroupBox8.Size = New System.Drawing.Size(189, 335)
        Me.GroupBox8.TabIndex = 3
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Animations"
        '
        'doSymButton
        '
        Me.doSymButton.Location = New System.Drawing.Point(119, 305)
        Me.doSymButton.Name = "btnLoadModel"
        Me.doSymButton.Size = New System.Drawing.Size(64, 24)
        Me.doSymButton.TabIndex = 7
        Me.doSymButton.Text = "Load"
        ' TabIndex 7 puts Load after the three radio buttons (1 to 3). The picture box has TabStop
        ' False and is skipped.
        Me.doSymButton.UseVisualStyleBackColor = True
        '
        'RadioButton21
        '
        Me.RadioButton21.AutoSize = True
        ' All three radio buttons in the Animations group have TabStop True, but none is Checked.
        ' The group therefore opens with no choice made until the user picks one.
        Me.RadioButton21.Location = New System.Drawing.Point(33, 225)
        Me.RadioButton21.Name = StringResolver.DecodeString(1445693688)
        Me.RadioButton21.Size = New System.Drawing.Size(56, 17)
        ' TabIndex runs 1, 2 and 3 from the top button at y 179 down to this one at 225, so Tab
        ' and arrow order match the visual order.
        Me.RadioButton21.TabIndex = 3
        Me.RadioButton21.TabStop = True
        Me.RadioButton21.Text = StringResolver.DecodeString(1445693676)
        Me.RadioButton21.UseVisualStyleBackColor = True
        '
        'RadioButton22
        '
        Me.RadioButton22.AutoSize = True
        Me.RadioButton22.Location = New System.Drawing.Point(33, 202)
        Me.RadioButton22.Name = StringResolver.DecodeString(1445693664)
        Me.RadioButton22.Size = New System.Drawing.Size(72, 17)
        Me.RadioButton22.TabIndex = 2
        Me.RadioButton22.TabStop = True
        Me.RadioButton22.Text = StringResolver.DecodeString(1445693590)
        Me.RadioButton22.UseVisualStyleBackColor = True
        '
        'RadioButton23
        '
        Me.RadioButton23.AutoSize = True
        Me.RadioButton23.Location = New System.Drawing.Point(33, 179)
        Me.RadioButton23.Name = StringResolver.DecodeString(1445693575)
        Me.RadioButton23.Size = New System.Drawing.Size(60, 17)
        Me.RadioButton23.TabIndex = 1
        Me.RadioButton23.TabStop = True
        Me.RadioButton23.Text = StringResolver.DecodeString(1445693622)
        Me.RadioButton23.UseVisualStyleBackColor = True
        '
        'PictureBox3
        '
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        ' The picture spans x 28 to 156 in the 189 px box, with 28 px on the left and 33 on the
        ' right.
        Me.PictureBox3.Location = New System.Drawing.Point(28, 29)
        Me.PictureBox3.Name = StringResolver.DecodeString(1445693605)
        Me.PictureBox3.Size = New System.Drawing.Size(128, 128)
        ' Zoom scales the image to fit 128 by 128 and keeps its aspect ratio. For example, a 256
        ' by 128 image is drawn at 128 by 64, centered.
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox3.TabIndex = 0
        Me.PictureBox3.TabStop = False
        '
        'OptionsTabPage
        '
        Me.OptionsTabPage.Location = New System.Drawing.Point(4, 40)
        ' This page's Name and caption both come from StringResolver.DecodeString. Its header is
        ' the sixth in the outer tab control, at index 5.
        Me.OptionsTabPage.Name = StringResolver.DecodeString(1445697365)
        Me.OptionsTabPage.Size = New System.Drawing.Size(210, 720)
        Me.OptionsTabPage.TabIndex = 6
        Me.OptionsTabPage.Text = StringResolver.DecodeString(1445697348)
        Me.OptionsTabPage.UseVisualStyleBackColor = True
        '
        'MainMenuBar
        '
        Me.MainMenuBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenuItem, Me.ToolsMenuItem, Me.HelpRootMenuItem})
        ' The strip docks to the top, so (0, 0) is where docking places it anyway.
        Me.MainMenuBar.Location = New System.Drawing.Point(0, 0)
        Me.MainMenuBar.Name = StringResolver.DecodeString(1445697393)
        ' The strip is 24 px tall, which is why the view starts at y 29.
        Me.MainMenuBar.Size = New System.Drawing.Size(1284, 24)
        Me.MainMenuBar.TabIndex = 6
        ' Name and Text of the menu strip come from the same call with the same argument.
        Me.MainMenuBar.Text = StringResolver.DecodeString(1445697393)
        '
        'FileMenuItem
        '
        Me.FileMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.newMenuItem, Me.OpenMenuItem, Me.FileSeparator, Me.SaveMenuItem, Me.saveAsMenuItem, Me.ExitSeparator, Me.exitMenuItem})
        ' Drop-down order is fixed by this array: new 0, open 1, separator 2, save 3, save as 4,
        ' separator 5, exit 6. Inserting an item shifts every later index.
        Me.FileMenuItem.Name = StringResolver.DecodeString(1445697378)
        ' Top-level menu items are AutoSize by default. The 35 by 20 here is replaced when the
        ' strip lays out, and the text width decides the real size.
        Me.FileMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileMenuItem.Text = StringResolver.DecodeString(1445697286)
        '
        'newMenuItem
        '
        Me.newMenuItem.Name = StringResolver.DecodeString(1445697337)
        ' Items in one drop-down share the width of the widest, which is why all five File items
        ' carry 113 px here.
        Me.newMenuItem.Size = New System.Drawing.Size(113, 22)
        Me.newMenuItem.Text = StringResolver.DecodeString(1445697500)
        '
        'OpenMenuItem
        '
        Me.OpenMenuItem.Name = StringResolver.DecodeString(1445697494)
        Me.OpenMenuItem.Size = New System.Drawing.Size(113, 22)
        Me.OpenMenuItem.Text = StringResolver.DecodeString(1445697530)
        '
        'FileSeparator
        '
        Me.FileSeparator.Name = StringResolver.DecodeString(1445697517)
        ' Separators are 6 px tall; the 110 px width follows the drop-down's width.
        Me.FileSeparator.Size = New System.Drawing.Size(110, 6)
        '
        'SaveMenuItem
        '
        Me.SaveMenuItem.Name = StringResolver.DecodeString(1445697430)
        Me.SaveMenuItem.Size = New System.Drawing.Size(113, 22)
        Me.SaveMenuItem.Text = StringResolver.DecodeString(1445697466)
        '
        'saveAsMenuItem
        '
        Me.saveAsMenuItem.Name = StringResolver.DecodeString(1445697453)
        Me.saveAsMenuItem.Size = New System.Drawing.Size(113, 22)
        Me.saveAsMenuItem.Text = StringResolver.DecodeString(1445697107)
        '
        'ExitSeparator
        '
        Me.ExitSeparator.Name = StringResolver.DecodeString(1445697089)
        Me.ExitSeparator.Size = New System.Drawing.Size(110, 6)
        '
        'exitMenuItem
        '
        Me.exitMenuItem.Name = StringResolver.DecodeString(1445697130)
        Me.exitMenuItem.Size = New System.Drawing.Size(113, 22)
        Me.exitMenuItem.Text = StringResolver.DecodeString(1445697038)
        '
        'ToolsMenuItem
        '
        Me.ToolsMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BlockEditorMenuItem})
        Me.ToolsMenuItem.Name = StringResolver.DecodeString(1445697025)
        Me.ToolsMenuItem.Size = New System.Drawing.Size(44, 20)
        ' This top-level caption is a literal string, unlike its neighbors, which come from
        ' StringResolver.DecodeString.
        Me.ToolsMenuItem.Text = "Settings"
        '
        'BlockEditorMenuItem
        '
        Me.BlockEditorMenuItem.Name = StringResolver.DecodeString(1445697062)
        ' The Tools drop-down is sized on its own, so its 129 px width is independent of the File
        ' drop-down's 113.
        Me.BlockEditorMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.BlockEditorMenuItem.Text = StringResolver.DecodeString(1445693072)
        '
        'HelpRootMenuItem
        '
        Me.HelpRootMenuItem.Name = StringResolver.DecodeString(1445697217)
        ' This item has no DropDownItems, so clicking it opens no list and only raises its Click
        ' event.
        Me.HelpRootMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpRootMenuItem.Text = StringResolver.DecodeString(1445697253)
        '
        'OpenDialog
        '
        Me.OpenDialog.Filter = StringResolver.DecodeString(1445697176)
        '
        'SaveDialog
        '
        Me.SaveDialog.Filter = StringResolver.DecodeString(1445697153)
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Button1)
        Me.GroupBox2.Controls.Add(Me.Button2)
        Me.GroupBox2.Controls.Add(Me.Label2)
        ' 413 + 103 = 516, so this box spans y 413 to 516 at x 15 to 202.
        Me.GroupBox2.Location = New System.Drawing.Point(15, 413)
        Me.GroupBox2.Name = StringResolver.DecodeString(1445697199)
        Me.GroupBox2.Size = New System.Drawing.Size(187, 103)
        Me.GroupBox2.TabIndex = 16
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Floor"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(59, 51)
        Me.Button1.Name = StringResolver.DecodeString(1445696856)
        Me.Button1.Size = New System.Drawing.Size(36, 23)
        ' The two buttons span x 17 to 53 ("+1", TabIndex 1) and 59 to 95 ("-1", TabIndex 2) at y
        ' 51.
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "-1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(17, 51)
        Me.Button2.Name = StringResolver.DecodeString(1445696843)
        Me.Button2.Size = New System.Drawing.Size(36, 23)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "+1"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 26)
        Me.Label2.Name = StringResolver.DecodeString(1445696886)
        Me.Label2.Size = New System.Drawing.Size(100, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Floor Modification"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RadioButton7)
        Me.GroupBox3.Controls.Add(Me.RadioButton8)
        Me.GroupBox3.Controls.Add(Me.RadioButton9)
        Me.GroupBox3.Controls.Add(Me.RadioButton10)
        Me.GroupBox3.Location = New System.Drawing.Point(15, 310)
        ' None of this box's four radio buttons sets Checked, so the group starts with no choice
        ' made.
        Me.GroupBox3.Name = StringResolver.DecodeString(1445696868)
        Me.GroupBox3.Size = New System.Drawing.Size(187, 82)
        Me.GroupBox3.TabIndex = 15
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Direction"
        '
        'RadioButton7
        '
        Me.RadioButton7.AutoSize = True
        Me.RadioButton7.Location = New System.Drawing.Point(85, 42)
        Me.RadioButton7.Name = StringResolver.DecodeString(1445696788)
        Me.RadioButton7.Size = New System.Drawing.Size(79, 17)
        Me.RadioButton7.TabIndex = 8
        Me.RadioButton7.Text = "RadioButton7"
        Me.RadioButton7.UseVisualStyleBackColor = True
        '
        'RadioButton8
        '
        Me.RadioButton8.AutoSize = True
        Me.RadioButton8.Location = New System.Drawing.Point(85, 19)
        Me.RadioButton8.Name = StringResolver.DecodeString(1445696775)
        Me.RadioButton8.Size = New System.Drawing.Size(91, 17)
        Me.RadioButton8.TabIndex = 7
        Me.RadioButton8.Text = "RadioButton6"
        Me.RadioButton8.UseVisualStyleBackColor = True
        '
        'RadioButton9
        '
        Me.RadioButton9.AutoSize = True
        Me.RadioButton9.Location = New System.Drawing.Point(17, 42)
        Me.RadioButton9.Name = StringResolver.DecodeString(1445696818)
        Me.RadioButton9.Size = New System.Drawing.Size(51, 17)
        Me.RadioButton9.TabIndex = 6
        Me.RadioButton9.Text = "Down"
        Me.RadioButton9.UseVisualStyleBackColor = True
        '
        'RadioButton10
        '
        Me.RadioButton10.AutoSize = True
        Me.RadioButton10.Location = New System.Drawing.Point(17, 19)
        Me.RadioButton10.Name = StringResolver.DecodeString(1445696989)
        Me.RadioButton10.Size = New System.Drawing.Size(59, 17)
        Me.RadioButton10.TabIndex = 5
        Me.RadioButton10.Text = "nothing"
        Me.RadioButton10.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.RadioButton11)
        Me.GroupBox4.Controls.Add(Me.RadioButton12)
        Me.GroupBox4.Controls.Add(Me.RadioButton13)
        Me.GroupBox4.Controls.Add(Me.RadioButton14)
        Me.GroupBox4.Controls.Add(Me.RadioButton15)
        Me.GroupBox4.Controls.Add(Me.RadioButton16)
        ' All six radio buttons in this box set TabStop True and none sets Checked, so the group
        ' opens with nothing chosen.
        Me.GroupBox4.Location = New System.Drawing.Point(15, 26)
        Me.GroupBox4.Name = StringResolver.DecodeString(1445696968)
        Me.GroupBox4.Size = New System.Drawing.Size(187, 95)
        Me.GroupBox4.TabIndex = 14
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Paste"
        '
        'RadioButton11
        '
        Me.RadioButton11.AutoSize = True
        Me.RadioButton11.Location = New System.Drawing.Point(89, 40)
        Me.RadioButton11.Name = StringResolver.DecodeString(1445697016)
        Me.RadioButton11.Size = New System.Drawing.Size(38, 17)
        Me.RadioButton11.TabIndex = 12
        Me.RadioButton11.TabStop = True
        Me.RadioButton11.Text = "Left"
        ' Rows at y 17, 40 and 63 and columns at x 6 or 7 and 89 match the 3 by 2 grid of the
        ' other Paste group.
        Me.RadioButton11.UseVisualStyleBackColor = True
        '
        'RadioButton12
        '
        Me.RadioButton12.AutoSize = True
        Me.RadioButton12.Location = New System.Drawing.Point(7, 63)
        Me.RadioButton12.Name = StringResolver.DecodeString(1445697004)
        Me.RadioButton12.Size = New System.Drawing.Size(62, 17)
        Me.RadioButton12.TabIndex = 10
        Me.RadioButton12.TabStop = True
        Me.RadioButton12.Text = "Before"
        Me.RadioButton12.UseVisualStyleBackColor = True
        '
        'RadioButton13
        '
        Me.RadioButton13.AutoSize = True
        Me.RadioButton13.Location = New System.Drawing.Point(89, 63)
        Me.RadioButton13.Name = StringResolver.DecodeString(1445696993)
        Me.RadioButton13.Size = New System.Drawing.Size(92, 17)
        Me.RadioButton13.TabIndex = 13
        Me.RadioButton13.TabStop = True
        Me.RadioButton13.Text = "RadioButton22"
        Me.RadioButton13.UseVisualStyleBackColor = True
        '
        'RadioButton14
        '
        Me.RadioButton14.AutoSize = True
        Me.RadioButton14.Location = New System.Drawing.Point(6, 40)
        Me.RadioButton14.Name = StringResolver.DecodeString(1445696914)
        Me.RadioButton14.Size = New System.Drawing.Size(50, 17)
        Me.RadioButton14.TabIndex = 9
        Me.RadioButton14.TabStop = True
        Me.RadioButton14.Text = "After"
        Me.RadioButton14.UseVisualStyleBackColor = True
        '
        'RadioButton15
        '
        Me.RadioButton15.AutoSize = True
        Me.RadioButton15.Location = New System.Drawing.Point(6, 17)
        Me.RadioButton15.Name = StringResolver.DecodeString(1445696897)
        Me.RadioButton15.Size = New System.Drawing.Size(49, 17)
        Me.RadioButton15.TabIndex = 8
        Me.RadioButton15.TabStop = True
        Me.RadioButton15.Text = "None"
        Me.RadioButton15.UseVisualStyleBackColor = True
        '
        'RadioButton16
        '
        Me.RadioButton16.AutoSize = True
        Me.RadioButton16.Location = New System.Drawing.Point(89, 17)
        Me.RadioButton16.Name = StringResolver.DecodeString(1445696944)
        Me.RadioButton16.Size = New System.Drawing.Size(52, 17)
        Me.RadioButton16.TabIndex = 11
        Me.RadioButton16.TabStop = True
        Me.RadioButton16.Text = "Right"
        Me.RadioButton16.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.RadioButton17)
        Me.GroupBox5.Controls.Add(Me.RadioButton18)
        Me.GroupBox5.Controls.Add(Me.RadioButton19)
        Me.GroupBox5.Controls.Add(Me.RadioButton20)
        ' None of the four radio buttons here sets Checked, so this Mode group starts empty.
        Me.GroupBox5.Location = New System.Drawing.Point(15, 203)
        Me.GroupBox5.Name = StringResolver.DecodeString(1445696935)
        Me.GroupBox5.Size = New System.Drawing.Size(187, 87)
        Me.GroupBox5.TabIndex = 7
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Mode"
        '
        'RadioButton17
        '
        Me.RadioButton17.AutoSize = True
        Me.RadioButton17.Location = New System.Drawing.Point(85, 53)
        Me.RadioButton17.Name = StringResolver.DecodeString(1445696599)
        Me.RadioButton17.Size = New System.Drawing.Size(57, 17)
        Me.RadioButton17.TabIndex = 7
        Me.RadioButton17.Text = "button"
        Me.RadioButton17.UseVisualStyleBackColor = True
        '
        'RadioButton18
        '
        Me.RadioButton18.AutoSize = True
        Me.RadioButton18.Location = New System.Drawing.Point(7, 30)
        Me.RadioButton18.Name = StringResolver.DecodeString(1445696578)
        Me.RadioButton18.Size = New System.Drawing.Size(52, 17)
        Me.RadioButton18.TabIndex = 4
        Me.RadioButton18.Text = "Wall"
        ' The caption is the literal "Wall", and Checked is left at False.
        Me.RadioButton18.UseVisualStyleBackColor = True
        '
        'RadioButton19
        '
        Me.RadioButton19.AutoSize = True
        Me.RadioButton19.Location = New System.Drawing.Point(85, 30)
        Me.RadioButton19.Name = StringResolver.DecodeString(1445696621)
        Me.RadioButton19.Size = New System.Drawing.Size(61, 17)
        Me.RadioButton19.TabIndex = 6
        Me.RadioButton19.Text = "Sector"
        Me.RadioButton19.UseVisualStyleBackColor = True
        '
        'RadioButton20
        '
        Me.RadioButton20.AutoSize = True
        Me.RadioButton20.Location = New System.Drawing.Point(7, 53)
        Me.RadioButton20.Name = StringResolver.DecodeString(1445696536)
        Me.RadioButton20.Size = New System.Drawing.Size(54, 17)
        Me.RadioButton20.TabIndex = 5
        Me.RadioButton20.Text = "Floor"
        Me.RadioButton20.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 139)
        Me.Label3.Name = "Label8"
        Me.Label3.Size = New System.Drawing.Size(68, 13)
        Me.Label3.TabIndex = 3
        ' The label spans y 139 to 152, 3 px above TrackBar2 at 155.
        Me.Label3.Text = "Rotate Level"
        '
        'TrackBar2
        '
        Me.TrackBar2.Location = New System.Drawing.Point(21, 155)
        ' Maximum 20 with Minimum 0 gives 21 positions.
        Me.TrackBar2.Maximum = 20
        Me.TrackBar2.Name = "TrackBar2"
        Me.TrackBar2.Size = New System.Drawing.Size(162, 42)
        Me.TrackBar2.TabIndex = 2
        Me.TrackBar2.TabStop = False
        ' Value 1 is 1 of 20 steps, 5 percent of the way along.
        Me.TrackBar2.Value = 1
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.Desktop
        ' Zoom is set for both BackgroundImage and Image, so either one scales to fit 197 by 197
        ' with its aspect ratio kept.
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        ' PictureBox1 keeps the default Top, Left anchor, so it stays at x 1076 while the view and
        ' the tab panel move with the right edge. At a client width of 1600 the view reaches 1600
        ' - 224 = 1376, which passes under this box, and the tab panel starts at 1382.
        Me.PictureBox1.Location = New System.Drawing.Point(1076, 29)
        Me.PictureBox1.Name = "PictureBox1"
        ' The box spans x 1076 to 1273 and y 29 to 226. That leaves 11 px to the 1284 px right
        ' edge and 6 px above the tab panel at 232.
        Me.PictureBox1.Size = New System.Drawing.Size(197, 197)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'pvtTimer
        '
        Me.pvtTimer.Enabled = True
        ' Enabled is set before Interval, so the timer starts at once with 200 ms, five ticks a
        ' second. Ticks are handled only once the message loop runs. Windows timer messages don't
        ' pile up, so a Tick handler slower than 200 ms delays the next Tick rather than queuing
        ' extra ones.
        Me.pvtTimer.Interval = 200
        '
        'fmain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        ' With Font scaling, every size and position in this method is scaled by how the runtime
        ' font measures against 6 by 13. A font measuring 7 by 15 gives a client size of 1284 * 7
        ' / 6 = 1498 by 1001 * 15 / 13 = 1155, and the margins in these comments scale the same
        ' way.
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        ' The margins of all anchored controls are measured against this 1284 by 1001 client area.
        ' The edge arithmetic in the comments above starts from it.
        Me.ClientSize = New System.Drawing.Size(1284, 1001)
        ' Controls added first sit on top of the z-order. Where PictureBox1 and the stretched view
        ' overlap, PictureBox1 is drawn above the view.
        Me.Controls.Add(Me.PictureBox1)
        ' The menu strip is second in z-order, above the view and the tab panel. The view starts
        ' at y 29 below the 24 px strip, so they don't overlap.
        Me.Controls.Add(Me.MainMenuBar)
        Me.Controls.Add(Me.renderPreview)
        ' Added last, the tab panel is lowest in z-order. No other form child covers it: the view
        ' ends 6 px to its left at any width, and PictureBox1 ends at y 226, above the panel's top
        ' at 232.
        Me.Controls.Add(Me.MainTabControl)
        ' This marks the strip as the form's main menu, which takes Alt-key menu activation and
        ' any MDI menu merging.
        Me.MainMenuStrip = Me.MainMenuBar
        ' The form's Name matches its class name, fmain.
        Me.Name = "fmain"
        ' Text is the caption shown in the title bar and on the taskbar button, maximized or not.
        Me.Text = "ProtoBot3D Viewer / Editor v0.028     -     editor@mail.example"
        ' The form opens maximized, so the anchored controls are resized away from the 1284 by
        ' 1001 layout at once rather than shown at that size.
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        ' None of the picture boxes sets Image or ImageLocation in this method, so EndInit has
        ' nothing to load and each opens empty.
        CType(Me.renderPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainTabControl.ResumeLayout(False)
        Me.LogTabPage.ResumeLayout(False)
        ' AutoSize labels, check boxes and radio buttons get their real size only when a layout
        ' runs. That is why each container that holds them calls PerformLayout after resuming,
        ' while containers without such children only resume.
        Me.LogTabPage.PerformLayout()
        Me.FilterGroupBox.ResumeLayout(False)
        Me.FilterGroupBox.PerformLayout()
        Me.OptionsGroupBox.ResumeLayout(False)
        Me.OptionsGroupBox.PerformLayout()
        Me.ProxyGroupBox.ResumeLayout(False)
        Me.ProxyGroupBox.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FirstTabPage.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ServerGroupBox.ResumeLayout(False)
        Me.ServerGroupBox.PerformLayout()
        CType(Me.StatusPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SecondTabPage.ResumeLayout(False)
        ' DetailTabControl has only tab pages as children, so it resumes without a layout pass.
        ' Its pages make their own passes next.
        Me.DetailTabControl.ResumeLayout(False)
        Me.HeaderTabPage.ResumeLayout(False)
        Me.HeaderTabPage.PerformLayout()
        ' GroupBox9's only child is the list box, which is not AutoSize, so this box only resumes.
        Me.GroupBox9.ResumeLayout(False)
        Me.BodyTabPage.ResumeLayout(False)
        Me.BodyTabPage.PerformLayout()
        Me.SettingsGroupBox.ResumeLayout(False)
        Me.SettingsGroupBox.PerformLayout()
        Me.AuthGroupBox.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        ' The layout pass after this measures the three top-level items and replaces their
        ' designer widths of 35, 44 and 40 px with measured ones.
        Me.MainMenuBar.ResumeLayout(False)
        Me.MainMenuBar.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        ' Here TrackBar2's Value of 1 is checked against its final 0 to 20 range, and it fits.
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).EndInit()
        ' Like the other picture boxes, PictureBox1 has no Image or ImageLocation set here, so
        ' EndInit loads nothing.
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        ' ResumeLayout(False) lifts the suspension without laying out at once. The PerformLayout
        ' right after it then makes one pass over the whole form, with every child already sized.
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
