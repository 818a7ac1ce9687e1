Imports MTV3D65

''' <summary>
''' Mouse state of the 3D view and what a click or a held button does there, by input mode.
''' </summary>
Module InputHandler

    Public Enum InputMode
        Terrain
        Objects
        Scripts
    End Enum

    Public CurrentMode As InputMode = InputMode.Terrain
    Public MouseX As Integer
    Public MouseY As Integer
    ''' <summary>
    ''' The buttons held over the 3D view, set by its MouseDown and MouseUp.
    ''' </summary>
    Public ButtonsHeld As MouseButtons
    ''' <summary>
    ''' The next left click places an object of class PendingClass and type PendingType.
    ''' </summary>
    Public IsObjectPending As Boolean
    ''' <summary>
    ''' The next left click on an object adds it as an occupant of the selected trigger.
    ''' </summary>
    Public IsSelectingMesh As Boolean

    ''' <summary>
    ''' Runs once a frame: in Terrain mode a held button sculpts under the brush, by brush type.
    ''' </summary>
    Public Sub ApplyBrush()
        If CurrentMode <> InputMode.Terrain Then Exit Sub
        Select Case EngineContext.Sculptor.GetBrushType()
            Case TerrainSculptor.BrushType.Hard
                If ButtonsHeld = MouseButtons.Left Then EngineContext.Sculptor.RaiseTerrain()
                If ButtonsHeld = MouseButtons.Right Then EngineContext.Sculptor.LowerTerrain()
            Case TerrainSculptor.BrushType.Soft
                If ButtonsHeld = MouseButtons.Left Then EngineContext.Sculptor.FloodToPeak()
                If ButtonsHeld = MouseButtons.Right Then EngineContext.Sculptor.DrainTerrain(1)
            Case TerrainSculptor.BrushType.Smooth
                If ButtonsHeld = MouseButtons.Left Then EngineContext.Sculptor.LevelToAverage()
        End Select
    End Sub

    ''' <summary>
    ''' A left click places the pending object, picks an occupant, or in Objects mode selects the
    ''' object under the mouse. Returns False when the click did none of these.
    ''' </summary>
    Public Function Click(ByVal button As MouseButtons) As Boolean
        If button <> MouseButtons.Left Then Return False
        Dim pick As TVCollisionResult = EngineContext.Scene.MousePick(MouseX, MouseY, 2)
        If Not pick.IsCollision Then Return False
        Dim impact As TV_3DVECTOR = pick.GetCollisionImpact
        If IsObjectPending Then
            IsObjectPending = False
            Dim record As New GameWorld.ObjectRecord
            record.ObjectClass = CType(ObjectManager.PendingClass, ObjectManager.E_ObjectClass)
            record.ModelType = ObjectManager.PendingType
            record.Owner = Math.Max(My.Forms.fmain.objectPlayerOwnCombo.SelectedIndex, 0)
            ReDim record.Occupants(9)
            Dim width As Single = GameWorld.Land.GetLandRealWidth()
            ' Each call places its mesh from its own cells; these are the cells that put it here.
            Select Case record.ObjectClass
                Case ObjectManager.E_ObjectClass.OT_Followers
                    ObjectManager.SpawnObject(record, CInt((width - 20 - impact.x) / 16), CInt((impact.z - 58) / 16))
                Case ObjectManager.E_ObjectClass.OT_Buildings
                    ObjectManager.SpawnObject(record, 124 - CInt(Int(impact.x / 32)), CInt(Int(impact.z / 32)) - 2)
                Case ObjectManager.E_ObjectClass.OT_Scenery
                    ObjectManager.SpawnObject(record, CInt((width - 28 - impact.x) / 16), CInt((impact.z - 8) / 16))
                Case ObjectManager.E_ObjectClass.OT_General, ObjectManager.E_ObjectClass.OT_Effect
                    ' InitObjectSlot, which takes the general types other than triggers and
                    ' discoveries, keeps its cells unmirrored.
                    If record.ObjectClass = ObjectManager.E_ObjectClass.OT_General And record.ModelType <> ObjectManager.E_GeneralTypes.Trigger And record.ModelType <> ObjectManager.E_GeneralTypes.Discovery Then
                        ObjectManager.SpawnObject(record, CInt((impact.x - 8) / 16), CInt((impact.z - 8) / 16))
                    Else
                        ObjectManager.SpawnObject(record, CInt((width - 20 - impact.x) / 16), CInt(impact.z / 16))
                    End If
                Case Else
                    ObjectManager.SpawnObject(record, CInt((impact.x - 8) / 16), CInt((impact.z - 8) / 16))
            End Select
            Return True
        End If
        If Not IsSelectingMesh And CurrentMode <> InputMode.Objects Then Return False
        Dim index As Integer = ObjectAt(impact)
        If index = -1 Then Return False
        If IsSelectingMesh Then
            IsSelectingMesh = False
            ObjectManager.AddOccupant(index)
        Else
            ObjectManager.Selection.ObjectIndex = index
        End If
        ObjectManager.SelectObject(ObjectManager.Selection.ObjectIndex)
        Return True
    End Function

    ''' <summary>
    ''' The object whose mesh stands nearest the point, within one 32-unit cell; -1 when none does.
    ''' </summary>
    Private Function ObjectAt(ByVal point As TV_3DVECTOR) As Integer
        Dim nearest As Integer = -1
        Dim best As Single = 32
        For k As Integer = 0 To ObjectManager.LastObjectIndex
            If Not GameWorld.Objects(k).IsFree AndAlso GameWorld.Objects(k).Mesh IsNot Nothing Then
                Dim position As TV_3DVECTOR = GameWorld.Objects(k).Mesh.GetPosition()
                Dim distance As Single = CSng(Math.Sqrt((position.x - point.x) ^ 2 + (position.z - point.z) ^ 2))
                If distance < best Then
                    best = distance
                    nearest = k
                End If
            End If
        Next
        Return nearest
    End Function

End Module
