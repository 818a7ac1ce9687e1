' Connects the main editor window's controls to the shared engine, world, object and input
' modules. Menu handlers load, save and reset the map. The class and type combos record a pending
' class and type in ObjectManager, and the spawn button raises a flag that the mouse handlers pass
' on to InputHandler. The sculpt, mirror and script controls forward their settings to
' EngineContext.Sculptor and TextureLoader. A script must be loaded into _scriptSource before
' RunScriptClick turns the generator's cells into height changes and refreshes the landscape.
Option Explicit On

Imports System.IO

Partial Public Class fmain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Enabled only while RunScriptClick runs. Each tick copies the generator's log into TextBox1,
    ''' but a tick is delivered only when that method pumps messages.
    ''' </summary>
    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents OptionsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents PlayerOwnedCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CellRadiusTextBox As System.Windows.Forms.TextBox
    Friend WithEvents InactiveTimeLabel As System.Windows.Forms.Label
    Friend WithEvents InactiveTimeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CellRadiusLabel As System.Windows.Forms.Label
    Friend WithEvents StartInactiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SettingsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ExtraTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ExtraLabel As System.Windows.Forms.Label
    Friend WithEvents PositionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DiscoveryInfoComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DiscoveryLabel As System.Windows.Forms.Label
    Friend WithEvents PositionLabel As System.Windows.Forms.Label
    Friend WithEvents RandomTreeBrushCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ModifySelectionButton As System.Windows.Forms.Button
    Friend WithEvents ToolsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BlockEditorMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Sets the engine's pause flag once the window has closed.
    ''' </summary>
    Private Sub HandleFormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        EngineContext.IsPaused = True
    End Sub

    ''' <summary>
    ''' HasFocus is set True here and False in HandleFormDeactivated, so it follows whether this
    ''' window is the active one.
    ''' </summary>
    Private Sub HandleFormActivated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        HasFocus = True
    End Sub

    ''' <summary>
    ''' Runs on Load, before any class can be picked. Each entry is the enum name, a resolved
    ''' separator, the value and a resolved suffix. The &amp; operator turns the boxed enum into its
    ''' number, so a member with value 3 shows its name, then 3. SetupFromClass runs only after the
    ''' list is filled.
    ''' </summary>
    Private Sub FillObjectClassItems(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        For Each item As Object In [Enum].GetValues(GetType(ObjectManager.E_ObjectClass))
            objectFamilyCombo.Items.Add(item.ToString & StringResolver.DecodeString(1445696664) & item & StringResolver.DecodeString(1445692364))
        Next
        EngineContext.SetupFromClass()
    End Sub

    Private Sub OpenMapFileClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenMenuItem.Click
        ' The filter is set on every open because LoadScriptFile shares OpenDialog and sets its
        ' own filter.
        OpenDialog.Filter = StringResolver.DecodeString(1445696657)

        If OpenDialog.ShowDialog() = DialogResult.OK Then
            Dim filepath As String = OpenDialog.FileName
            ' Derives a second path by replacing every match in the file path, case-sensitive,
            ' starting at the first character. The load below always uses the chosen file. The
            ' derived file is loaded too, and only if it already exists.
            Dim mapstr As String = Replace(filepath, StringResolver.DecodeString(1445696677), StringResolver.DecodeString(1445696344), 1, -1, CompareMethod.Binary)

            ' The chosen file is always loaded first. The derived file, when present, is loaded
            ' after it.
            Call GameWorld.LoadBedFile(filepath)
            If IO.File.Exists(mapstr) = True Then
                GameWorld.LoadBedFile(mapstr)
            End If
        End If
    End Sub

    Private Sub HandleClassSelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles objectFamilyCombo.SelectedIndexChanged
        UpdateTypeSel(objectFamilyCombo.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Rebuilds the type list for a class position and records that position in
    ''' ObjectManager.PendingClass. Index 2 and index 5 use a different separator string from the
    ''' other cases. The class is recorded even when no case matches, so PendingClass can be -1 or a
    ''' class with an empty type list.
    ''' </summary>
    Public Sub UpdateTypeSel(ByVal iSel As Integer)
        ' Clearing first keeps types of the previous class out of the list.
        objectTypeCombo.Items.Clear()

        ' The case numbers are positions in objectFamilyCombo. FillObjectClassItems fills it in the
        ' order GetValues returns, which is sorted by value. Any other index, including -1 when
        ' nothing is selected, leaves the list empty.
        Select Case iSel
            Case 5
                For Each item As Object In [Enum].GetValues(GetType(ObjectManager.E_SceneryTypes))
                    Me.objectTypeCombo.Items.Add(item.ToString & StringResolver.DecodeString(1445696664) & item & StringResolver.DecodeString(1445692364))
                Next
            Case 2
                For Each item As Object In [Enum].GetValues(GetType(ObjectManager.E_BuildingTypes))
                    Me.objectTypeCombo.Items.Add(item.ToString & StringResolver.DecodeString(1445696664) & item & StringResolver.DecodeString(1445692364))
                Next
            Case 1
                For Each item As Object In [Enum].GetValues(GetType(ObjectManager.E_FollowerTypes))
                    Me.objectTypeCombo.Items.Add(item.ToString & StringResolver.DecodeString(1445692372) & item & StringResolver.DecodeString(1445692364))
                Next
            Case 7
                For Each item As Object In [Enum].GetValues(GetType(ObjectManager.E_EffectTypes))
                    Me.objectTypeCombo.Items.Add(item.ToString & StringResolver.DecodeString(1445692372) & item & StringResolver.DecodeString(1445692364))
                Next
            Case 8
                For Each item As Object In [Enum].GetValues(GetType(ObjectManager.E_ShotTypes))
                    Me.objectTypeCombo.Items.Add(item.ToString & StringResolver.DecodeString(1445692372) & item & StringResolver.DecodeString(1445692364))
                Next
            Case 6
                For Each item As Object In [Enum].GetValues(GetType(ObjectManager.E_GeneralTypes))
                    Me.objectTypeCombo.Items.Add(item.ToString & StringResolver.DecodeString(1445692372) & item & StringResolver.DecodeString(1445692364))
                Next
            Case 10
                For Each item As Object In [Enum].GetValues(GetType(ObjectManager.E_InternalTypes))
                    Me.objectTypeCombo.Items.Add(item.ToString & StringResolver.DecodeString(1445692372) & item & StringResolver.DecodeString(1445692364))
                Next
            Case 4
                For Each item As Object In [Enum].GetValues(GetType(ObjectManager.E_VehicleTypes))
                    Me.objectTypeCombo.Items.Add(item.ToString & StringResolver.DecodeString(1445692372) & item & StringResolver.DecodeString(1445692364))
                Next
        End Select
        ObjectManager.PendingClass = iSel
    End Sub


    ''' <summary>
    ''' The pending type is the id that ListItemHelper reads from the selected entry's text, not the
    ''' row position.
    ''' </summary>
    Private Sub HandleTypeSelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles objectTypeCombo.SelectedIndexChanged
        ObjectManager.PendingType = ListItemHelper.GetSelectedId(objectTypeCombo)
    End Sub

    ''' <summary>
    ''' Only sets the flag. Nothing is created at this point.
    ''' </summary>
    Private Sub SpawnObjectClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles objectCreateButton.Click
        InputHandler.IsObjectPending = True
    End Sub

    ''' <summary>
    ''' Save and Save As behave the same: both always show the dialog, and no earlier path is
    ''' reused.
    ''' </summary>
    Private Sub SaveMapFileClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveMenuItem.Click, saveAsMenuItem.Click

        If SaveDialog.ShowDialog() = DialogResult.OK Then
            Call GameWorld.SaveMapData(SaveDialog.FileName)
        End If


    End Sub

    ''' <summary>
    ''' Clears all objects, rebuilds the object array with one free slot, zeroes height changes over
    ''' the 128 by 128 grid, then flushes them once.
    ''' </summary>
    Private Sub ResetTerrain(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles newMenuItem.Click
        ObjectManager.ClearAllObjects()
        GameWorld.Objects = Nothing
        ' Leaves exactly one slot, index 0, so Objects is never empty. Marking it destroyed
        ' makes IsFree checks, such as FlagGeneralObjectSelected, skip it.
        ReDim GameWorld.Objects(0)
        GameWorld.Objects(0).IsFree = True
        ' Matches the single remaining slot at index 0.
        ObjectManager.LastObjectIndex = 0

        Dim X, Y As Integer
        ' Both loops run from 0 to 127 inclusive, which is 16,384 calls. Each call passes 0 for
        ' its cell.
        For X = 0 To 127
            For Y = 0 To 127
                GameWorld.HeightDifference(X, Y, 0)
            Next Y
        Next X

        ' Height changes are flushed once, after the whole grid, not once per cell.
        GameWorld.Land.FlushHeightChanges()
    End Sub

    ''' <summary>
    ''' End stops the process at once, so HandleFormClosed does not run on this path.
    ''' </summary>
    Private Sub HandleExitClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exitMenuItem.Click
        End
    End Sub

    Private Sub HandleFormDeactivated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Deactivate
        HasFocus = False
    End Sub

    ''' <summary>
    ''' Resize can fire before the engine exists, and the Nothing check covers that case.
    ''' </summary>
    Private Sub HandleResizeDevice(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        If EngineContext.Engine IsNot Nothing Then
            EngineContext.Engine.ResizeDevice()
        End If
    End Sub

    ''' <summary>
    ''' Each size handler forwards one fixed mode, and the radio names don't show which one. Go by
    ''' the value passed.
    ''' </summary>
    Private Sub SelectPointSizeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.Click
        EngineContext.Sculptor.SetMode(TerrainSculptor.SculptMode.Point)
    End Sub

    Private Sub SelectSmallSizeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles brushSizeSmallRadio.Click
        EngineContext.Sculptor.SetMode(TerrainSculptor.SculptMode.Small)
    End Sub

    Private Sub SelectMediumSizeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles brushSizeMedRadio.Click
        EngineContext.Sculptor.SetMode(TerrainSculptor.SculptMode.Medium)
    End Sub

    Private Sub SelectLargeSizeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.Click
        EngineContext.Sculptor.SetMode(TerrainSculptor.SculptMode.Large)
    End Sub

    Private Sub SelectSoftBrushClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.Click
        EngineContext.Sculptor.SetBrushType(TerrainSculptor.BrushType.Soft)
    End Sub

    Private Sub SelectSmoothBrushClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton6.Click
        EngineContext.Sculptor.SetBrushType(TerrainSculptor.BrushType.Smooth)
    End Sub

    ''' <summary>
    ''' Two radios, this one and RadioButton5, both select the Hard brush.
    ''' </summary>
    Private Sub SelectHardBrushBottomClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.Click
        EngineContext.Sculptor.SetBrushType(TerrainSculptor.BrushType.Hard)
    End Sub

    Private Sub SelectHardBrushTopClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.Click
        EngineContext.Sculptor.SetBrushType(TerrainSculptor.BrushType.Hard)
    End Sub

    Private Sub SelectSquareShapeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles squareShapeRadio.Click
        EngineContext.Sculptor.SetBrushShape(TerrainSculptor.BrushShape.Square)
    End Sub

    Private Sub SelectCrossShapeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles crossShapeRadio.Click
        EngineContext.Sculptor.SetBrushShape(TerrainSculptor.BrushShape.Cross)
    End Sub

    Private Sub SelectVerticalLineShapeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles verticalLineShapeRadio.Click
        EngineContext.Sculptor.SetBrushShape(TerrainSculptor.BrushShape.VerticalLine)
    End Sub

    Private Sub SelectHorizontalLineShapeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles horizontalLineShapeRadio.Click
        EngineContext.Sculptor.SetBrushShape(TerrainSculptor.BrushShape.HorizontalLine)
    End Sub

    ''' <summary>
    ''' The slider value is scaled by 0.2, so a value of 5 sets speed 1.0 and 0 sets speed 0.
    ''' </summary>
    Private Sub ApplySliderScale(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        EngineContext.Sculptor.SetSpeed(CSng(TrackBar1.Value * 0.2))
    End Sub

    ''' <summary>
    ''' Re-renders the map images on every pvtTimer tick.
    ''' </summary>
    Private Sub RefreshToolPreview(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pvtTimer.Tick
        ' Skips rendering while no renderer exists yet.
        If TextureLoader.MapRenderer IsNot Nothing Then
            TextureLoader.MapRenderer.RenderMapImages()
        End If
    End Sub

    Private Sub HandleNoOp(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub SelectMirrorZClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton22.Click
        ' Each mirror handler renders right after setting the mode, so the preview changes before
        ' the next timer tick.
        TextureLoader.MapRenderer.MapMode = TerrainMapRenderer.ToolMode.MirrorZ
        TextureLoader.MapRenderer.RenderMapImages()
    End Sub

    Private Sub SelectMirrorXClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton23.Click
        TextureLoader.MapRenderer.MapMode = TerrainMapRenderer.ToolMode.MirrorX
        TextureLoader.MapRenderer.RenderMapImages()
    End Sub

    Private Sub SelectMirrorXZClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton21.Click
        TextureLoader.MapRenderer.MapMode = TerrainMapRenderer.ToolMode.MirrorXZ
        TextureLoader.MapRenderer.RenderMapImages()
    End Sub

    Private Sub ApplySymmetryClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles doSymButton.Click
        ' Applies whichever mirror mode the renderer currently holds.
        TextureLoader.MapRenderer.MirrorTerrain()
    End Sub

    Private Sub LoadScriptFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' Set here because OpenDialog is shared with OpenMapFileClick, which uses its own filter.
        OpenDialog.Filter = StringResolver.DecodeString(1445696339)

        ' A cancelled dialog or a missing file returns early and keeps the previously loaded
        ' script.
        If OpenDialog.ShowDialog() <> DialogResult.OK Then
            Return
        End If

        If Not (File.Exists(OpenDialog.FileName)) Then
            Return
        End If

        ' SafeFileName has no directory part, so TextBox2 shows only the file name between two
        ' resolved strings.
        TextBox2.Text = StringResolver.DecodeString(1445696370) & OpenDialog.SafeFileName & StringResolver.DecodeString(1445696355)
        Dim ST_Input As StreamReader = New StreamReader(OpenDialog.FileName)
        ' The whole file is kept in _scriptSource. RunScriptClick passes it to Generate.
        _scriptSource = ST_Input.ReadToEnd
        ST_Input.Close()

    End Sub

    ''' <summary>
    ''' Clears all objects, runs the generator synchronously on the UI thread, then maps each
    ''' generated cell to a height change.
    ''' </summary>
    Private Sub RunScriptClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ObjectManager.ClearAllObjects()

        ' Generate blocks the UI thread. Timer ticks that refresh the log arrive only while
        ' messages are pumped, such as during the DoEvents calls.
        RefreshTimer.Enabled = True
        Button5.Enabled = False

        ' Pumps pending messages so the disabled button is repainted before Generate runs on
        ' the UI thread.
        System.Windows.Forms.Application.DoEvents()

        ' CInt throws when ComboBox1's text isn't numeric, which ends the handler before Button5
        ' is enabled again.
        TextureLoader.Generator.Generate(CInt(ComboBox1.Text), _scriptSource, ScriptError, StatsText)

        Button5.Enabled = True
        ' The box is cleared, then filled with the error text followed by the stats.
        TextBox1.Text = String.Empty
        TextBox1.AppendText(ScriptError)
        TextBox1.AppendText(StatsText)

        Dim X, Y As Integer
        For X = 0 To 127
            For Y = 0 To 127
                ' A positive cell v becomes CInt(v / 5 + 3), so 12 gives 5.4, which rounds to 5,
                ' and 13 gives 5.6, which rounds to 6. Any positive cell therefore gives at least
                ' 3, and zero or negative cells give -5.
                If (TextureLoader.Generator.Cells(X, Y) > 0) Then
                    GameWorld.HeightDifference(X, Y, CInt(TextureLoader.Generator.Cells(X, Y) / 5 + 3))
                Else
                    GameWorld.HeightDifference(X, Y, -5)
                End If
            Next
        Next

        ObjectManager.SnapToLand(0, 0, -1, -1)

        System.Windows.Forms.Application.DoEvents()
        ' A tick handled in the DoEvents above replaces TextBox1's content with the generator's
        ' LogText before the timer is stopped.
        RefreshTimer.Enabled = False

        ' Pending height changes are flushed before the heightmap and landscape refreshes that
        ' follow.
        GameWorld.Land.FlushHeightChanges()
        GameWorld.UpdateHeightmap(0, 0, -1, -1)
        GameWorld.RefreshLandscape(0, 0, -1, -1)
    End Sub

    ''' <summary>
    ''' Replaces the whole box each tick rather than appending.
    ''' </summary>
    Private Sub HandleRefreshTick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshTimer.Tick
        TextBox1.Text = TextureLoader.Generator.LogText
    End Sub

    Private Sub SelectObjectIndex(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mapObjectsList.SelectedIndexChanged
        ' The id comes from the row's text through ListItemHelper, not from the row's position.
        Dim index As Integer = ListItemHelper.GetSelectedId(mapObjectsList)
        ObjectManager.Selection.ObjectIndex = index
        ' -1 when the selected row is removed, as Delete does: nothing is selected then.
        If index <> -1 Then ObjectManager.SelectObject(index)
    End Sub

    Private Sub DeleteSelectedObject(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteItemButton.Click
        ' Without a selection nothing is released. The selection index is not reset here.
        If ObjectManager.Selection.ObjectIndex <> -1 Then
            ObjectManager.ReleaseObject(ObjectManager.Selection.ObjectIndex)
        End If
    End Sub

    Private Sub HandleTabChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainTabControl.SelectedIndexChanged
        ' The mode depends on the tab caption matching one of three resolved strings. Any other
        ' tab leaves the current mode unchanged, and a renamed caption stops matching.
        If MainTabControl.SelectedTab.Text = StringResolver.DecodeString(1445692312) Then
            InputHandler.CurrentMode = InputHandler.InputMode.Terrain
        End If
        If MainTabControl.SelectedTab.Text = StringResolver.DecodeString(1445695452) Then
            InputHandler.CurrentMode = InputHandler.InputMode.Objects
        End If
        If MainTabControl.SelectedTab.Text = StringResolver.DecodeString(1445691617) Then
            InputHandler.CurrentMode = InputHandler.InputMode.Scripts
        End If
    End Sub

    Private Sub OpenBlockEditor(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BlockEditorMenuItem.Click
        ' The form is shown first, then heights are reloaded, so the render that follows uses
        ' current data with a zero selection.
        My.Forms.BlockEditorForm.Visible = True
        EngineContext.BlockView.ReloadHeights()
        EngineContext.BlockView.RenderWithSelection(0, 0, 0, 0)
    End Sub

    Private Sub FlagGeneralObjectSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addTriggerButton.Click
        ' AndAlso order matters. The -1 check must come first so Objects is never indexed with
        ' -1, and destroyed entries are skipped before their class and type are read.
        If ObjectManager.Selection.ObjectIndex <> -1 AndAlso Not GameWorld.Objects(ObjectManager.Selection.ObjectIndex).IsFree AndAlso (GameWorld.Objects(ObjectManager.Selection.ObjectIndex).ObjectClass = ObjectManager.E_ObjectClass.OT_General And GameWorld.Objects(ObjectManager.Selection.ObjectIndex).ModelType = ObjectManager.E_GeneralTypes.Trigger) Then
            InputHandler.IsSelectingMesh = True
        End If
    End Sub

    Private Sub ConfirmRemoveOccupant(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles deleteTriggerButton.Click
        ' The user confirms before the selection is checked. The selected item's text must parse
        ' as an integer, otherwise CInt throws.
        If MsgBox(StringResolver.DecodeString(1445696283), vbYesNo, StringResolver.DecodeString(1445696306)) = vbYes Then
            If stoneTriggersList.SelectedIndex <> -1 Then
                ObjectManager.RemoveOccupant(CInt(stoneTriggersList.SelectedItem.ToString))
            End If
        End If
    End Sub

    ''' <summary>
    ''' These accessors give other code the designer's PictureBox1 and PictureBox3.
    ''' </summary>
    Public Function GetPictureBox1() As PictureBox
        Return PictureBox1
    End Function

    Public Function GetPictureBox3() As PictureBox
        Return PictureBox3
    End Function

    Private Sub TrackViewMouse(ByVal sender As Object, ByVal e As MouseEventArgs) Handles renderPreview.MouseMove
        ' Coordinates are relative to renderPreview's client area.
        InputHandler.MouseX = e.X
        InputHandler.MouseY = e.Y
    End Sub

    ''' <summary>
    ''' A press that places, picks or selects an object does not sculpt.
    ''' </summary>
    Private Sub PressViewMouse(ByVal sender As Object, ByVal e As MouseEventArgs) Handles renderPreview.MouseDown
        ' The position is stored before Click runs, so Click works with the press location.
        InputHandler.MouseX = e.X
        InputHandler.MouseY = e.Y
        If Not InputHandler.Click(e.Button) Then InputHandler.ButtonsHeld = e.Button
    End Sub

    Private Sub ReleaseViewMouse(ByVal sender As Object, ByVal e As MouseEventArgs) Handles renderPreview.MouseUp
        ' Any button release clears every held button. Releasing one of two held buttons therefore
        ' stops both.
        InputHandler.ButtonsHeld = MouseButtons.None
    End Sub
End Class
