Option Explicit On

Imports System.IO

Partial Public Class fmain
    Inherits System.Windows.Forms.Form


    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents OptionsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents PlayerOwnedCheck As System.Windows.Forms.CheckBox
    Friend WithEvents CellRadiusText As System.Windows.Forms.TextBox
    Friend WithEvents InactiveTimeLabel As System.Windows.Forms.Label
    Friend WithEvents InactiveTimeText As System.Windows.Forms.TextBox
    Friend WithEvents CellRadiusLabel As System.Windows.Forms.Label
    Friend WithEvents StartInactiveCheck As System.Windows.Forms.CheckBox
    Friend WithEvents Group5 As System.Windows.Forms.GroupBox
    Friend WithEvents ExtraTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ExtraLabel As System.Windows.Forms.Label
    Friend WithEvents PositionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DiscoveryInfoCombo As System.Windows.Forms.ComboBox
    Friend WithEvents DiscoveryLabel As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents RandomTreeBrushCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ModifySelButton As System.Windows.Forms.Button
    Friend WithEvents ToolsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BlockEditorMenuItem As System.Windows.Forms.ToolStripMenuItem

    Private Sub HandleFormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        EngineContext.IsPaused = True
    End Sub

    ''' <summary>
    ''' Tracks window activation through Activated and Deactivate, not keyboard focus on a control.
    ''' </summary>
    Private Sub HandleFormGotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        HasFocus = True
    End Sub

    Private Sub FillObjectClassItems(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        For Each item As Object In [Enum].GetValues(GetType(ObjectManager.E_ObjectClass))
            PortComboBox.Items.Add(item.ToString & StringResolver.DecodeString(1445696664) & item & StringResolver.DecodeString(1445692364))
        Next
        EngineContext.SetupFromClass()
    End Sub

    Private Sub OpenMapFileClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OpenDialog.Filter = StringResolver.DecodeString(1445696657)
        OpenDialog.ShowDialog()

        If OpenDialog.FileName <> String.Empty Then
            Dim filepath As String = OpenDialog.FileName
            ' Derives a second path by replacing every match in the file path, case-sensitive,
            ' starting at the first character. The load below always uses the chosen file. The
            ' save only happens if the derived file already exists.
            Dim mapstr As String = Replace(filepath, StringResolver.DecodeString(1445696677), StringResolver.DecodeString(1445696344), 1, -1, CompareMethod.Binary)

            Call GameWorld.LoadBedFile(filepath)
            If IO.File.Exists(mapstr) = True Then
                GameWorld.SaveMapData(mapstr)
            End If
        End If
    End Sub

    Private Sub HandleTypeSelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UpdateTypeSel(PortComboBox.SelectedIndex)
    End Sub

    Public Sub UpdateTypeSel(ByVal iSel As Integer)
        ' Cleared first so switching class never mixes two type lists.
        ServerComboBox.Items.Clear()

        ' The case numbers are positions in PortComboBox. FillObjectClassItems fills it in the
        ' order GetValues returns, which is sorted by value. Any other index, including -1 when
        ' nothing is selected, leaves the list empty.
        Select Case iSel
            Case 5
                For Each item As Object In [Enum].GetValues(GetType(ObjectManager.E_SceneryTypes))
                    Me.ServerComboBox.Items.Add(item.ToString & StringResolver.DecodeString(1445696664) & item & StringResolver.DecodeString(1445692364))
                Next
            Case 2
                For Each item As Object In [Enum].GetValues(GetType(ObjectManager.E_BuildingTypes))
                    Me.ServerComboBox.Items.Add(item.ToString & StringResolver.DecodeString(1445696664) & item & StringResolver.DecodeString(1445692364))
                Next
            Case 1
                For Each item As Object In [Enum].GetValues(GetType(ObjectManager.E_FollowerTypes))
                    Me.ServerComboBox.Items.Add(item.ToString & StringResolver.DecodeString(1445692372) & item & StringResolver.DecodeString(1445692364))
                Next
            Case 7
                For Each item As Object In [Enum].GetValues(GetType(ObjectManager.E_EffectTypes))
                    Me.ServerComboBox.Items.Add(item.ToString & StringResolver.DecodeString(1445692372) & item & StringResolver.DecodeString(1445692364))
                Next
            Case 8
                For Each item As Object In [Enum].GetValues(GetType(ObjectManager.E_ShotTypes))
                    Me.ServerComboBox.Items.Add(item.ToString & StringResolver.DecodeString(1445692372) & item & StringResolver.DecodeString(1445692364))
                Next
            Case 6
                For Each item As Object In [Enum].GetValues(GetType(ObjectManager.E_GeneralTypes))
                    Me.ServerComboBox.Items.Add(item.ToString & StringResolver.DecodeString(1445692372) & item & StringResolver.DecodeString(1445692364))
                Next
            Case 10
                For Each item As Object In [Enum].GetValues(GetType(ObjectManager.E_InternalTypes))
                    Me.ServerComboBox.Items.Add(item.ToString & StringResolver.DecodeString(1445692372) & item & StringResolver.DecodeString(1445692364))
                Next
            Case 4
                For Each item As Object In [Enum].GetValues(GetType(ObjectManager.E_VehicleTypes))
                    Me.ServerComboBox.Items.Add(item.ToString & StringResolver.DecodeString(1445692372) & item & StringResolver.DecodeString(1445692364))
                Next
        End Select
        ' Stored even when no case matched, so it can be -1 or an index with no type list.
        ObjectManager.PendingCountA = iSel
    End Sub


    Private Sub HandleLimitChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ObjectManager.PendingCountB = CInt(ListItemHelper.GetSelectedId(ServerComboBox))
    End Sub

    Private Sub HandleEnableUpdates(ByVal sender As System.Object, ByVal e As System.EventArgs)
        InputHandler.IsBuildingPending = True
    End Sub

    Private Sub BrowseLoadFile(ByVal sender As System.Object, ByVal e As System.EventArgs)

        SaveDialog.ShowDialog()

        If SaveDialog.FileName <> String.Empty Then
            Call GameWorld.LoadMapData(SaveDialog.FileName)
        End If


    End Sub

    Private Sub ResetTerrain(ByVal sender As System.Object, ByVal e As System.EventArgs)
        GameWorld.BlockData = Nothing
        ' Leaves exactly one slot, index 0, so BlockData is never empty. Marking it destroyed
        ' makes bDestroyFlag checks, such as FlagGeneralObjectSelected, skip it.
        ReDim GameWorld.BlockData(0)
        GameWorld.BlockData(0).bDestroyFlag = True
        ObjectManager.LastObjectIndex = 0

        Dim X, Y As Integer
        ' Sets the height difference of every cell in the 128 x 128 grid to 0.
        For X = 0 To 127
            For Y = 0 To 127
                GameWorld.HeightDifference(X, Y, 0)
            Next Y
        Next X

        ' One flush after the loop, not one per cell.
        GameWorld.Terrain.FlushHeightChanges()
    End Sub

    ''' <summary>
    ''' End stops the process at once. FormClosed does not fire, so the pause in HandleFormClosed
    ''' does not run.
    ''' </summary>
    Private Sub HandleExitClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        End
    End Sub

    Private Sub HandleFormDeactivated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Deactivate
        HasFocus = False
    End Sub

    ''' <summary>
    ''' Resize can fire before the engine exists, hence the null check.
    ''' </summary>
    Private Sub HandleResizeDevice(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        If EngineContext.Engine IsNot Nothing Then
            EngineContext.Engine.ResizeDevice()
        End If
    End Sub

    Private Sub ApplyAdMode0Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EngineContext.DialogState.SetMode(TerrainSculptor.SculptMode.Height)
    End Sub

    Private Sub ApplyAdMode1Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EngineContext.DialogState.SetMode(TerrainSculptor.SculptMode.Texture)
    End Sub

    Private Sub ApplyAdMode2Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EngineContext.DialogState.SetMode(TerrainSculptor.SculptMode.Fog)
    End Sub

    Private Sub ApplyAdMode3Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EngineContext.DialogState.SetMode(TerrainSculptor.SculptMode.Light)
    End Sub

    Private Sub ApplyAeMode1Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EngineContext.DialogState.SetBrushType(TerrainSculptor.BrushType.Paste)
    End Sub

    Private Sub ApplyAeMode2Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EngineContext.DialogState.SetBrushType(TerrainSculptor.BrushType.Draw)
    End Sub

    Private Sub ApplyAeMode5Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EngineContext.DialogState.SetBrushType(TerrainSculptor.BrushType.Pick)
    End Sub

    Private Sub ApplyAeMode3Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EngineContext.DialogState.SetBrushType(TerrainSculptor.BrushType.Copy)
    End Sub

    Private Sub ApplyAfMode0Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EngineContext.DialogState.SetBrushShape(TerrainSculptor.BrushShape.Circle)
    End Sub

    Private Sub ApplyAfMode1Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EngineContext.DialogState.SetBrushShape(TerrainSculptor.BrushShape.Square)
    End Sub

    Private Sub ApplyAfMode2Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EngineContext.DialogState.SetBrushShape(TerrainSculptor.BrushShape.Cone)
    End Sub

    Private Sub ApplyAfMode3Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EngineContext.DialogState.SetBrushShape(TerrainSculptor.BrushShape.Flat)
    End Sub

    Private Sub ApplySliderScale(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Each slider step adds 0.2 to the speed. For example, a value of 7 gives 1.4.
        EngineContext.DialogState.SetSpeed(CSng(TrackBar1.Value * 0.2))
    End Sub

    Private Sub RefreshToolPreview(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Skips rendering while no cache exists yet.
        If TextureLoader.Cache IsNot Nothing Then
            TextureLoader.Cache.RenderMapImages()
        End If
    End Sub

    Private Sub HandleNoOp(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub SelectToolModeOneClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Each mode change is followed by a re-render so the preview matches the new mode.
        TextureLoader.Cache.MapMode = TerrainMapRenderer.ToolMode.Modify
        TextureLoader.Cache.RenderMapImages()
    End Sub

    Private Sub SelectToolModeZeroClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TextureLoader.Cache.MapMode = TerrainMapRenderer.ToolMode.Append
        TextureLoader.Cache.RenderMapImages()
    End Sub

    Private Sub SelectToolModeTwoClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TextureLoader.Cache.MapMode = TerrainMapRenderer.ToolMode.Overwrite
        TextureLoader.Cache.RenderMapImages()
    End Sub

    Private Sub ResetToolState(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TextureLoader.Cache.RotateTerrain()
    End Sub

    Private Sub LoadScriptFile(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OpenDialog.Filter = StringResolver.DecodeString(1445696339)
        OpenDialog.ShowDialog()

        ' An empty file name or a missing file returns early and keeps the previously loaded
        ' script.
        If (OpenDialog.FileName = String.Empty) Then
            Return
        End If

        If Not (File.Exists(OpenDialog.FileName)) Then
            Return
        End If

        TextBox2.Text = StringResolver.DecodeString(1445696370) & OpenDialog.SafeFileName & StringResolver.DecodeString(1445696355)
        Dim ST_Input As StreamReader = New StreamReader(OpenDialog.FileName)
        ' The whole file is kept in _scriptSource. RunScriptClick passes it to ProcessFile.
        _scriptSource = ST_Input.ReadToEnd
        ST_Input.Close()

    End Sub

    ''' <summary>
    ''' Every placed object is cleared before the script runs. The level is rebuilt from the
    ''' script's result, not merged with what was there.
    ''' </summary>
    Private Sub RunScriptClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ObjectManager.ClearAllObjects()

        RefreshTimer.Enabled = True
        Button5.Enabled = False

        ' Pumps pending messages so the disabled button is repainted before ProcessFile runs on
        ' the UI thread.
        System.Windows.Forms.Application.DoEvents()

        ' CInt throws InvalidCastException if ComboBox1 holds text that is not a number.
        TextureLoader.Store.ProcessFile(CInt(ComboBox1.Text), _scriptSource, ScriptError, StatsText)

        Button5.Enabled = True
        ' Cleared first so the box shows only this run's errors and stats.
        TextBox1.Text = String.Empty
        TextBox1.AppendText(ScriptError)
        TextBox1.AppendText(StatsText)

        Dim X, Y As Integer
        ' Walks the full 128 x 128 cell grid, indices 0 to 127.
        For X = 0 To 127
            For Y = 0 To 127
                If (TextureLoader.Store.Impact(X, Y) > 0) Then
                    ' A positive impact maps to impact / 5 + 3, rounded by CInt to the nearest
                    ' even on a tie. For example, 20 gives 7 and 12 gives 5.4, which becomes 5.
                    GameWorld.HeightDifference(X, Y, CInt(TextureLoader.Store.Impact(X, Y) / 5 + 3))
                Else
                    ' Cells with zero or negative impact all get the same fixed -5.
                    GameWorld.HeightDifference(X, Y, -5)
                End If
            Next
        Next

        ObjectManager.SnapToLand(0, 0, -1, -1)

        System.Windows.Forms.Application.DoEvents()
        RefreshTimer.Enabled = False

        ' Height changes are flushed once, after the whole grid is set, and before the map data is
        ' saved and reloaded.
        GameWorld.Terrain.FlushHeightChanges()
        GameWorld.SaveMapData(0, 0, -1, -1)
        GameWorld.LoadMapData(0, 0, -1, -1)
    End Sub

    Private Sub HandleRefreshTick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshTimer.Tick
        TextBox1.Text = TextureLoader.Store.TextStatus
    End Sub

    Private Sub SelectObjectIndex(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim index As Integer = CInt(ListItemHelper.GetSelectedId(ListBox1))
        ObjectManager.Selection.ObjectIndex = index
        ObjectManager.SelectObject(index)
    End Sub

    Private Sub DeleteSelectedObject(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteItemButton.Click
        ' -1 means nothing is selected, so nothing is released.
        If ObjectManager.Selection.ObjectIndex <> -1 Then
            ObjectManager.ReleaseObject(ObjectManager.Selection.ObjectIndex)
        End If
    End Sub

    Private Sub HandleTabChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Modes are matched by tab caption text. A tab whose caption matches none of these leaves
        ' the current mode unchanged.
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
        My.Forms.BlockEditorForm.Visible = True
        EngineContext.SharedState.Rebuild()
        EngineContext.SharedState.Rebuild(0, 0, 0, 0)
    End Sub

    Private Sub FlagGeneralObjectSelected(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' AndAlso order matters. The -1 check must come first so BlockData is never indexed with
        ' -1, and destroyed entries are skipped before their class and type are read.
        If ObjectManager.Selection.ObjectIndex <> -1 AndAlso Not GameWorld.BlockData(ObjectManager.Selection.ObjectIndex).bDestroyFlag AndAlso (GameWorld.BlockData(ObjectManager.Selection.ObjectIndex).lObjClass = ObjectManager.E_ObjectClass.OT_General And GameWorld.BlockData(ObjectManager.Selection.ObjectIndex).lObjType = 6) Then
            InputHandler.IsSelectingMesh = True
        End If
    End Sub

    Private Sub ConfirmDeleteObject(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The user confirms before the selection is checked. Answering Yes with nothing selected
        ' does nothing.
        If MsgBox(StringResolver.DecodeString(1445696283), vbYesNo, StringResolver.DecodeString(1445696306)) = vbYes Then
            If MessageListBox.SelectedIndex <> -1 Then
                ' The list item's text is parsed as the occupant number. CInt throws if it is not
                ' numeric.
                ObjectManager.RemoveOccupant(CInt(MessageListBox.SelectedItem.ToString))
            End If
        End If
    End Sub
End Class
