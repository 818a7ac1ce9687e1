' Keeps the editor's object state: named mesh and actor templates, the slot array
' GameWorld.Objects, the current selection and the occupant lists of trigger objects.
' LoadObjectMeshes loads and names the template meshes once, and CreateObject later copies them by
' name through CloneMesh. Every creation routine takes its record from AllocateSlot, which reuses
' the lowest free slot before growing the array. The routines then place a mesh or billboard at an
' X mirrored across the land width. SelectObject and the occupant routines read and write the
' fmain controls directly, and the occupant routines act on whatever Selection.ObjectIndex names.
Imports MTV3D65
Imports System.Math
Imports System.Reflection

Partial Friend Module ObjectManager
    ''' <summary>
    ''' New String(3) gives four entries, indices 0 to 3, which LoadObjectMeshes fills in full.
    ''' </summary>
    Public _labelNames() As String = New String(3) {}
    Public PendingClass, PendingType As Integer
    Public PendingCountC As Integer
    Public GeneralObjectCount As Integer

    Private Structure MeshEntry
        Dim Name As String
        Dim Mesh As TVMesh
    End Structure

    Private Structure ActorEntry
        Dim Name As String
        Dim Actor As TVActor
    End Structure

    ''' <summary>
    ''' Entries are 1-based: StoreActor bumps ActorCount before growing the array, so index 0 is
    ''' never filled and ActorCount is also the highest used index.
    ''' </summary>
    Private _actors() As ActorEntry
    Public ActorCount As Integer
    ''' <summary>
    ''' Filled the same way as _actors, with index 0 left empty and MeshCount the highest used
    ''' index.
    ''' </summary>
    Private _meshes() As MeshEntry
    Public MeshCount As Integer
    Private _reservedCount As Integer

    Public Structure SelectionState
        Dim ObjectIndex As Integer
        Dim CursorPosition As TV_2DVECTOR
    End Structure

    ''' <summary>
    ''' ObjectIndex -1 with a cursor of (-1, -1) means nothing is selected, as ClearSelection sets
    ''' it; AddOccupant and RemoveOccupant index GameWorld.Objects with ObjectIndex, so they need a
    ''' real selection first.
    ''' </summary>
    Public Selection As SelectionState
    ''' <summary>
    ''' Highest valid index of GameWorld.Objects. AllocateSlot scans up to it and raises it by one
    ''' when it grows the array, and most loops here run from 0 to it.
    ''' </summary>
    Public LastObjectIndex As Integer
    Public _hoverSelection As SelectionState

    ''' <summary>
    ''' There is no member with value 9, so OT_Internal and OT_Spell sit one past the count of the
    ''' members before them.
    ''' </summary>
    Public Enum E_ObjectClass
        OT_None = 0
        OT_Followers = 1
        OT_Buildings = 2
        OT_Creature = 3
        OT_Vehicle = 4
        OT_Scenery = 5
        OT_General = 6
        OT_Effect = 7
        OT_Shot = 8
        OT_Internal = 10
        OT_Spell = 11
    End Enum
    Public Enum E_EffectTypes
        SimpleBlast = 1
        SpriteCircles = 2
        Smoke = 3
        LightningElem = 4
        BurnCellObstacles = 5
        FlattenLand = 6
        MoveRsPillar = 7
        PrepareRsLand = 8
        SphereExplode = 9
        Fireball = 10
        Firecloud = 11
        GhostArmy = 12
        Invisibility = 13
        ExplodeBldgPartial = 14
        Volcano = 15
        Hypnotism = 16
        LightningBolt = 17
        Swamp = 18
        AngelofDeath = 19
        Tornado = 20
        Swarm = 21
        Firestorm = 22
        Erosion = 23
        Landbridge = 24
        WrathofGod = 25
        Earthquake = 26
        FlyThingummy = 27
        SphereExplodeAndFire = 28
        BigFire = 29
        Lightning = 30
        Flatten = 31
        General = 32
        ShapeSparkle = 33
        LavaFlow = 34
        VolcanoExplosions = 35
        PurifyLand = 36
        UnpurifyLand = 37
        Explosion1 = 38
        Explosion2 = 39
        LavaSquare = 40
        WwElement = 41
        LightningStrand = 42
        WwDust = 43
        RaiseLand = 44
        LowerLand = 45
        Hill = 46
        Valley = 47
        PlaceTree = 48
        Rise = 49
        Dip = 50
        ReinRockDebris = 51
        ClearMapwho = 52
        PlaceShaman = 53
        PlaceWild = 54
        BldgSmoke = 55
        MuchSimplerBlast = 56
        TumblingBranch = 57
        ConversionFlash = 58
        HypnosisFlash = 59
        Sparkle = 60
        SmallSparkle = 61
        Explosion3 = 62
        RockExplosion = 63
        LavaGloop = 64
        Splash6 = 65
        SmokeCloud = 66
        SmokeCloudConstant = 67
        Fireball2 = 68
        GroundShockwave = 69
        Orbiter = 70
        BigSparkle = 71
        Meteor = 72
        ConvertWild = 73
        BldgSmoke2Full = 74
        BldgSmoke2Partial = 75
        BldgDamagedSmoke = 76
        DeleteRsPillars = 77
        SpellBlast = 78
        FirestormSmoke = 79
        PlayerDead = 80
        RevealFogArea = 81
        Shield = 82
        BoatHutRepair = 83
        ReedyGrass = 84
        SwampMist = 85
        Armageddon = 86
        Bloodlust = 87
        Teleport = 88
        AtlantisSet = 89
        AtlantisInvoke = 90
        StatueToAoD = 91
        FillOneShot = 92
        FireRollElem = 93
    End Enum
    Public Enum E_FollowerTypes
        Wildman = 1
        Brave = 2
        Warrior = 3
        Preacher = 4
        Spy = 5
        Firewarrior = 6
        Shaman = 7
        AngelofDeath = 8
    End Enum
    ''' <summary>
    ''' The values jump from 8 to 13 and then to 255, which is why SelectObject maps building types
    ''' to combo rows through GetEnumEntries instead of subtracting one.
    ''' </summary>
    Public Enum E_BuildingTypes
        SmallHut = 1
        MediumHut = 2
        LargeHut = 3
        GuardTower = 4
        Temple = 5
        SpyTrainingHut = 6
        WarriorTrainingHut = 7
        FirewarriorTrainingHut = 8
        BoatHut = 13
        BoatHut2 = 14
        BalloonHut = 15
        BalloonHut2 = 16
        GuardPost = 17
        VaultofKnowledge = 18
        Prison = 19
        RS_Pillars = 255
    End Enum
    Public Enum E_VehicleTypes
        Boat = 1
        Boat2 = 2
        Balloon = 3
        Balloon2 = 4
    End Enum
    Public Enum E_SceneryTypes
        Tree1 = 1
        Tree2 = 2
        Tree3 = 3
        Tree4 = 4
        Tree5 = 5
        Tree6 = 6
        Plant1 = 7
        Plant2 = 8
        StoneHead = 9
        Fire = 10
        WoodPile = 11
        RSPillar = 12
        Rock = 13
        Portal = 14
        Island = 15
        Bridge = 16
        DormantTree = 17
        TopLevelScenery = 18
        SubLevelScenery = 19
    End Enum
    Public Enum E_GeneralTypes
        Light = 1
        Discovery = 2
        DebugStatic = 3
        DebugFlying = 4
        DebugFlag = 5
        Trigger = 6
        VehicleConstruction = 7
        MapwhoThing = 8
        BuildingAddOn = 9
        DiscoveryMarker = 10
    End Enum
    Public Enum E_ShotTypes
        Standard = 1
        Standard2 = 2
        Standard3 = 3
        Fireball = 4
        Lightning = 5
        FireWarrior = 6
        VolcanoFireball1 = 7
        VolcanoFireball2 = 8
    End Enum
    Public Enum E_InternalTypes
        Formation = 1
        Beacon = 2
        ThingInfoDisplay = 3
        SoulConvert = 4
        SoulMan = 5
        PreacherAttract = 6
        ObjectFace = 7
        Fight = 8
        PreFight = 9
        GuardControl = 10
        BridgeControl = 11
        SoulConvert2 = 12 'Like the effect, except for with wild men
        DTBeacon = 13
        PlayerRaise = 14
        PlayerLower = 15
        GuardPostDisplay = 16
        PlayerSmooth = 17
        WoodDistribute = 18
        SinkingBuilding = 19
    End Enum

    'Sets the texture names in _labelNames and loads the object meshes
    Public Sub LoadObjectMeshes()
        ' Four label texture file names come first, then 59 mesh builders (indices 0 to 58), each
        ' loaded from an .x file under EngineContext.AssetPath.
        _labelNames(0) = "treesm.tga"
        _labelNames(1) = "treehuge.tga"
        _labelNames(2) = "barrels.tga"
        _labelNames(3) = "rspillar.png"

        ' One builder is made per file below, and the bounds 0 to 58 must match the last LoadXFile
        ' and StoreMesh index.
        Dim meshes(0 To 58) As TVMesh
        For k As Integer = 0 To 58
            meshes(k) = EngineContext.Scene.CreateMeshBuilder()
        Next
        'Loading all the meshes
        meshes(0).LoadXFile(EngineContext.AssetPath & "fir_top_a.x")
        meshes(1).LoadXFile(EngineContext.AssetPath & "fir_top_b.x")
        meshes(2).LoadXFile(EngineContext.AssetPath & "fir_top_c.x")
        meshes(3).LoadXFile(EngineContext.AssetPath & "fir_top_e.x")
        meshes(4).LoadXFile(EngineContext.AssetPath & "fir_top_s.x")
        meshes(5).LoadXFile(EngineContext.AssetPath & "fir_top_w.x")
        meshes(6).LoadXFile(EngineContext.AssetPath & "fir_top_y.x")
        meshes(7).LoadXFile(EngineContext.AssetPath & "bush1.x")
        meshes(8).LoadXFile(EngineContext.AssetPath & "bush8.x")
        meshes(9).LoadXFile(EngineContext.AssetPath & "bush_g.x")
        meshes(10).LoadXFile(EngineContext.AssetPath & "draw_ace.x")
        meshes(11).LoadXFile(EngineContext.AssetPath & "draw_bed.x")
        meshes(12).LoadXFile(EngineContext.AssetPath & "draw_bosh.x")
        meshes(13).LoadXFile(EngineContext.AssetPath & "draw_c.x")
        meshes(14).LoadXFile(EngineContext.AssetPath & "draw_deep.x")
        meshes(15).LoadXFile(EngineContext.AssetPath & "draw_great_deep.x")
        meshes(16).LoadXFile(EngineContext.AssetPath & "draw_h.x")
        meshes(17).LoadXFile(EngineContext.AssetPath & "draw_large.x")
        meshes(18).LoadXFile(EngineContext.AssetPath & "draw_m.x")
        meshes(19).LoadXFile(EngineContext.AssetPath & "draw_med.x")
        meshes(20).LoadXFile(EngineContext.AssetPath & "draw_mini.x")
        meshes(21).LoadXFile(EngineContext.AssetPath & "draw_om.x")
        meshes(22).LoadXFile(EngineContext.AssetPath & "draw_on.x")
        meshes(23).LoadXFile(EngineContext.AssetPath & "draw_only_m.x")
        meshes(24).LoadXFile(EngineContext.AssetPath & "draw_ou.x")
        meshes(25).LoadXFile(EngineContext.AssetPath & "draw_ouple.x")
        meshes(26).LoadXFile(EngineContext.AssetPath & "draw_per.x")
        meshes(27).LoadXFile(EngineContext.AssetPath & "draw_th.x")
        meshes(28).LoadXFile(EngineContext.AssetPath & "draw_thing.x")
        meshes(29).LoadXFile(EngineContext.AssetPath & "draw_thingy.x")
        meshes(30).LoadXFile(EngineContext.AssetPath & "draw_v.x")
        meshes(31).LoadXFile(EngineContext.AssetPath & "fern1.x")
        meshes(32).LoadXFile(EngineContext.AssetPath & "fern2.x")
        meshes(33).LoadXFile(EngineContext.AssetPath & "fern3.x")
        meshes(34).LoadXFile(EngineContext.AssetPath & "ded_bush.x")
        meshes(35).LoadXFile(EngineContext.AssetPath & "ded_bush2.x")
        meshes(36).LoadXFile(EngineContext.AssetPath & "ded_bush3.x")
        meshes(37).LoadXFile(EngineContext.AssetPath & "ded_f_1b.x")
        meshes(38).LoadXFile(EngineContext.AssetPath & "ded_f_2b.x")
        meshes(39).LoadXFile(EngineContext.AssetPath & "ded_f_3b.x")
        meshes(40).LoadXFile(EngineContext.AssetPath & "ded_f_30.x")
        meshes(41).LoadXFile(EngineContext.AssetPath & "ded_fb.x")
        meshes(42).LoadXFile(EngineContext.AssetPath & "ded_fb2.x")
        meshes(43).LoadXFile(EngineContext.AssetPath & "ded_fb3.x")

        ' Indices 44 to 58 follow the same pattern for the barrel and pile models.
        meshes(44).LoadXFile(EngineContext.AssetPath & "bari1.x")
        meshes(45).LoadXFile(EngineContext.AssetPath & "bari2.x")
        meshes(46).LoadXFile(EngineContext.AssetPath & "bari3.x")
        meshes(47).LoadXFile(EngineContext.AssetPath & "bari25.x")
        meshes(48).LoadXFile(EngineContext.AssetPath & "bari30.x")
        meshes(49).LoadXFile(EngineContext.AssetPath & "kib_small.x")
        meshes(50).LoadXFile(EngineContext.AssetPath & "kib_new1.x")
        meshes(51).LoadXFile(EngineContext.AssetPath & "kib2.x")
        meshes(52).LoadXFile(EngineContext.AssetPath & "kib6.x")
        meshes(53).LoadXFile(EngineContext.AssetPath & "kib10.x")
        meshes(54).LoadXFile(EngineContext.AssetPath & "kib30.x")
        meshes(55).LoadXFile(EngineContext.AssetPath & "k_pile1.x")
        meshes(56).LoadXFile(EngineContext.AssetPath & "k_pile2.x")
        meshes(57).LoadXFile(EngineContext.AssetPath & "k_pile3.x")
        meshes(58).LoadXFile(EngineContext.AssetPath & "k_pile4.x")

        'Add to memory
        StoreMesh("firtopa.x", meshes(0))
        StoreMesh("firtopb.x", meshes(1))
        StoreMesh("firtopc.x", meshes(2))
        StoreMesh("firtope.x", meshes(3))
        StoreMesh("firtops.x", meshes(4))
        StoreMesh("firtopw.x", meshes(5))
        StoreMesh("firtopy.x", meshes(6))
        StoreMesh("bush1.x", meshes(7))
        StoreMesh("bush5.x", meshes(8))
        StoreMesh("bushg.x", meshes(9))
        StoreMesh("flowerace.x", meshes(10))
        StoreMesh("floweraced.x", meshes(11))
        StoreMesh("flowerabosh.x", meshes(12))
        StoreMesh("floweraced.x", meshes(13))
        StoreMesh("flowerdeep.x", meshes(14))
        StoreMesh("flowergreatdeep.x", meshes(15))
        StoreMesh("flowerah.x", meshes(16))
        StoreMesh("broadleafh.x", meshes(17))
        StoreMesh("flowerp4.x", meshes(18))
        StoreMesh("broadleafp4.x", meshes(19))
        StoreMesh("flowera1.x", meshes(20))
        StoreMesh("flowerp1.x", meshes(21))
        StoreMesh("flowerat2.x", meshes(22))
        StoreMesh("broadleafp5.x", meshes(23))
        StoreMesh("flowerat1.x", meshes(24))
        StoreMesh("broadleafp1.x", meshes(25))
        StoreMesh("broadleafp13.x", meshes(26))
        StoreMesh("flowerp6.x", meshes(27))
        StoreMesh("flowerp7.x", meshes(28))
        StoreMesh("flowerp9.x", meshes(29))
        StoreMesh("broadleafp9.x", meshes(30))
        StoreMesh("ferng.x", meshes(31))
        StoreMesh("ferni.x", meshes(32))
        StoreMesh("fernt.x", meshes(33))
        StoreMesh("dedbusha.x", meshes(34))
        StoreMesh("dedbushpb.x", meshes(35))
        StoreMesh("dedbushpc.x", meshes(36))
        StoreMesh("dedbushb.x", meshes(37))
        StoreMesh("dedbushpc.x", meshes(38))
        StoreMesh("dedbushb.x", meshes(39))
        StoreMesh("dedbushc.x", meshes(40))
        StoreMesh("dedgrassce.x", meshes(41))
        StoreMesh("dedgrasscw.x", meshes(42))
        StoreMesh("dedgrassga.x", meshes(43))
        StoreMesh("barrelemptyb.x", meshes(44))
        StoreMesh("barrelemptya.x", meshes(45))
        StoreMesh("barrelbushc.x", meshes(46))
        StoreMesh("barrelalgea.x", meshes(47))
        StoreMesh("barrelalgeb.x", meshes(48))
        StoreMesh("pileriverbd.x", meshes(49))
        StoreMesh("pileriveraa.x", meshes(50))
        StoreMesh("piletrianglea.x", meshes(51))
        StoreMesh("pilequadd.x", meshes(52))
        StoreMesh("pileoverlapa.x", meshes(53))
        StoreMesh("piletriangleod.x", meshes(54))
        StoreMesh("pile2a.x", meshes(55))
        StoreMesh("pile2b.x", meshes(56))
        StoreMesh("pile2c.x", meshes(57))
        StoreMesh("pile2d.x", meshes(58))

        ' Only the local references are dropped here; each mesh stays reachable through the
        ' _meshes entry StoreMesh made for it.
        For I As Integer = 0 To 58
            meshes(I) = Nothing
        Next I
    End Sub

    ''' <summary>
    ''' Returns the lowest index whose record is marked free, scanning 0 to LastObjectIndex, so
    ''' after ClearAllObjects the slots are handed out again from 0. When none is free it grows
    ''' GameWorld.Objects by one (ReDim Preserve keeps the earlier records) and returns the new last
    ''' index; the caller must fill the slot and clear IsFree.
    ''' </summary>
    Public Function AllocateSlot() As Integer
        For k As Integer = 0 To LastObjectIndex
            'Loop through and find an item that has been destroyed and return that
            If GameWorld.Objects(k).IsFree = True Then Return k
        Next k

        'Else add a new slot to the array
        LastObjectIndex += 1
        ' After growing, the new index equals LastObjectIndex, so a later call scans it too.
        ReDim Preserve GameWorld.Objects(LastObjectIndex)
        'Return array index of latest addition
        Return LastObjectIndex
    End Function

    ''' <summary>
    ''' Appends one named entry, growing the array by one per call. Names are not checked for
    ''' duplicates, and CloneMesh stops at the first match, so a name stored twice always yields the
    ''' mesh stored first.
    ''' </summary>
    Public Sub StoreMesh(ByVal name As String, ByRef mesh As TVMesh)
        MeshCount += 1
        ReDim Preserve _meshes(MeshCount)
        _meshes(MeshCount).Mesh = mesh
        _meshes(MeshCount).Name = name
    End Sub

    ''' <summary>
    ''' Linear search from 1 to MeshCount by exact, case-sensitive string match. It returns a
    ''' Duplicate of the stored mesh, so the template itself is never placed in the scene, and it
    ''' returns Nothing when no name matches.
    ''' </summary>
    Public Function CloneMesh(ByVal name As String) As TVMesh
        For I As Integer = 1 To MeshCount
            If _meshes(I).Name = name Then
                Return _meshes(I).Mesh.Duplicate()
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Same 1-based append as StoreMesh, for actors.
    ''' </summary>
    Public Sub StoreActor(ByVal name As String, ByRef actor As TVActor)
        ActorCount += 1
        ReDim Preserve _actors(ActorCount)
        _actors(ActorCount).Actor = actor
        _actors(ActorCount).Name = name
    End Sub

    ''' <summary>
    ''' Works like CloneMesh but for actors, and also returns Nothing when the name is absent.
    ''' </summary>
    Public Function CloneActor(ByVal name As String) As TVActor
        For I As Integer = 1 To ActorCount
            If _actors(I).Name = name Then
                ' The duplicate is given the decoded string as its argument to TVActor.Duplicate.
                Return _actors(I).Actor.Duplicate(StringResolver.DecodeString(1445698874))
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Deselects every object with a mesh, hiding its bounding box, then selects index if it has a
    ''' mesh and copies its class, type, owner and, for trigger objects, its occupants and
    ''' parameters into the fmain controls.
    ''' </summary>
    Public Sub SelectObject(ByVal index As Integer)
        Dim k, slot As Integer

        If GameWorld.Objects IsNot Nothing Then
            For k = 0 To LastObjectIndex
                If GameWorld.Objects(k).Mesh IsNot Nothing Then
                    ' Both branches clear any selected object, including index itself; index is
                    ' then reselected just below, so at most one object ends up selected.
                    If GameWorld.Objects(k).IsSelected And Not (k = index) Then
                        GameWorld.Objects(k).IsSelected = False
                        GameWorld.Objects(k).Mesh.ShowBoundingBox(False)
                    ElseIf GameWorld.Objects(k).IsSelected Then
                        GameWorld.Objects(k).IsSelected = False
                        GameWorld.Objects(k).Mesh.ShowBoundingBox(False)
                    End If
                End If
            Next
        End If

        ' An index without a mesh, such as a released slot, ends with nothing selected and the
        ' form left unchanged.
        If GameWorld.Objects(index).Mesh IsNot Nothing Then
            GameWorld.Objects(index).IsSelected = True
            GameWorld.Objects(index).Mesh.ShowBoundingBox(True)
            ' The class combo's item positions must equal the E_ObjectClass values, including the
            ' jump from 8 to 10. UpdateTypeSel is given the class before objectTypeCombo's index is set.
            My.Forms.fmain.objectFamilyCombo.SelectedIndex = GameWorld.Objects(index).ObjectClass
            My.Forms.fmain.UpdateTypeSel(GameWorld.Objects(index).ObjectClass)
            ' Model types start at 1 and the combo starts at 0; its rows follow the type values in
            ' order, and the building types jump from 8 to 13.
            My.Forms.fmain.objectTypeCombo.SelectedIndex = If(GameWorld.Objects(index).ObjectClass = E_ObjectClass.OT_Buildings, GetEnumEntries(Of E_BuildingTypes)().IndexOfKey(GameWorld.Objects(index).ModelType), GameWorld.Objects(index).ModelType - 1)
            My.Forms.fmain.objectPlayerOwnCombo.SelectedIndex = GameWorld.Objects(index).Owner

            ' Trigger is the type AddGeneralObject gives. Only these objects
            ' carry the occupant list and general parameters.
            If GameWorld.Objects(index).ObjectClass = E_ObjectClass.OT_General And GameWorld.Objects(index).ModelType = E_GeneralTypes.Trigger Then
                ' The list is rebuilt from scratch. Occupant value 0 marks an empty entry of the
                ' ten and is skipped, so the list shows only the filled entries in slot order.
                My.Forms.fmain.stoneTriggersList.Items.Clear()
                ' Occupants is dimensioned 0 to 9 by AddGeneralObject, giving ten entries.
                For slot = 0 To 9
                    If GameWorld.Objects(index).Occupants(slot) <> 0 Then
                        My.Forms.fmain.stoneTriggersList.Items.Add(GameWorld.Objects(index).Occupants(slot))
                    End If
                Next
                My.Forms.fmain.numUnitsText.Text = CStr(GameWorld.Objects(index).GeneralParamB)
                My.Forms.fmain.numTimesText.Text = CStr(GameWorld.Objects(index).GeneralParamC)
                My.Forms.fmain.CellRadiusTextBox.Text = CStr(GameWorld.Objects(index).GeneralParamD)
                My.Forms.fmain.InactiveTimeTextBox.Text = CStr(GameWorld.Objects(index).GeneralParamE)
                My.Forms.fmain.prayTimeText.Text = CStr(GameWorld.Objects(index).GeneralParamA)
                My.Forms.fmain.stoneTypeCombo.SelectedIndex = GameWorld.Objects(index).GeneralKind
                If GameWorld.Objects(index).GeneralFlagA Then
                    My.Forms.fmain.PlayerOwnedCheckBox.Checked = True
                Else
                    My.Forms.fmain.PlayerOwnedCheckBox.Checked = False
                End If
                If GameWorld.Objects(index).GeneralFlagB Then
                    My.Forms.fmain.StartInactiveCheckBox.Checked = True
                Else
                    My.Forms.fmain.StartInactiveCheckBox.Checked = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hides the bounding box of every selected object with a mesh and resets Selection to the -1
    ''' sentinel. Records and meshes are not touched.
    ''' </summary>
    Public Sub ClearSelection()
        For k As Integer = 0 To LastObjectIndex
            If GameWorld.Objects(k).Mesh IsNot Nothing AndAlso GameWorld.Objects(k).IsSelected Then
                GameWorld.Objects(k).IsSelected = False
                GameWorld.Objects(k).Mesh.ShowBoundingBox(False)
            End If
        Next
        ' -1 is the no-selection value the occupant routines rely on.
        Selection.ObjectIndex = -1
        Selection.CursorPosition.x = -1
        Selection.CursorPosition.y = -1
    End Sub

    ''' <summary>
    ''' The mesh gets world coordinates as given, while the record keeps X and Z divided by 32 and Y
    ''' unchanged. For example, x = 320 and z = 64 store PosX 10 and PosZ 2.
    ''' </summary>
    Public Sub SetObjectPosition(ByVal index As Integer, ByVal x As Single, ByVal y As Single, ByVal z As Single)
        If GameWorld.Objects(index).Mesh IsNot Nothing Then
            GameWorld.Objects(index).Mesh.SetPosition(x, y, z)
            GameWorld.Objects(index).PosX = x / 32
            GameWorld.Objects(index).PosY = y
            GameWorld.Objects(index).PosZ = z / 32
        End If
    End Sub

    ''' <summary>
    ''' The same angle goes to the mesh's Y rotation and to the record, with no scaling.
    ''' CreateObject, by contrast, rotates by angle * 0.6.
    ''' </summary>
    Public Sub SetObjectRotation(ByVal index As Integer, ByVal angle As Single)
        If GameWorld.Objects(index).Mesh IsNot Nothing Then
            GameWorld.Objects(index).Mesh.SetRotation(0, angle, 0)
            GameWorld.Objects(index).Angle = angle
        End If
    End Sub

    ''' <summary>
    ''' Removes the object's row from mapObjectsList even when the slot has no mesh. Only the first
    ''' row whose id equals index is removed.
    ''' </summary>
    Public Sub ReleaseObject(ByVal index As Integer)
        ' Freeing only happens when a mesh is present. The slot then becomes reusable by
        ' AllocateSlot, and its mesh is destroyed, as in ClearAllObjects.
        If GameWorld.Objects(index).Mesh IsNot Nothing Then
            GameWorld.Objects(index).IsFree = True
            GameWorld.Objects(index).Mesh.Destroy()
            GameWorld.Objects(index).Mesh = Nothing
        End If

        ' Rows are matched by the id parsed from the row text, so list order does not need to
        ' follow slot order.
        Dim entryIndex As Integer
        Dim entry As String
        For r As Integer = 0 To My.Forms.fmain.mapObjectsList.Items.Count - 1
            entry = My.Forms.fmain.mapObjectsList.Items(r).ToString()
            ' The first number in the row is its slot, as the list's selection reads it, in the
            ' rows of CreateObject, PlaceBuilding and CreateFollower alike.
            entryIndex = ListItemHelper.GetId(entry)
            If entryIndex = index Then
                My.Forms.fmain.mapObjectsList.Items.RemoveAt(r)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds a second object of the same class, type and angle at cell (x, z) and selects it. x
    ''' and z are rounded to whole cells by CInt. The record at index is left as it was.
    ''' </summary>
    Public Sub RecreateObjectAt(ByVal index As Integer, ByVal x As Double, ByVal z As Double)
        Dim newIndex As Integer = CreateObject(GameWorld.Objects(index).ObjectClass, GameWorld.Objects(index).ModelType, CInt(x), CInt(z), CInt(GameWorld.Objects(index).Angle))
        SelectObject(newIndex)
    End Sub

    ''' <summary>
    ''' x and z arrive as cell numbers and become the cell centre in units of 16: cell 5 gives 5 *
    ''' 16 + 8 = 88. The mesh is placed at X = land real width - 20 - x, Y = land height +
    ''' HeightOffset and Z = z. The returned slot is marked in use, a list row is added, and Angle
    ''' is not stored in the record.
    ''' </summary>
    Public Function CreateObject(ByVal objectClass As E_ObjectClass, ByVal modelType As Integer, ByVal x As Integer, ByVal z As Integer, ByVal angle As Integer) As Integer
        x = x * 16 + 8
        z = z * 16 + 8
        ' The slot comes first so its number can go into the mesh name and the list row.
        Dim slot As Integer = AllocateSlot()
        ' An empty builder is the fallback. Every class other than scenery, and scenery types
        ' other than 1, 2, 3, 9 and 11, keep it and get only the name, material and placement
        ' below.
        GameWorld.Objects(slot).Mesh = EngineContext.Scene.CreateMeshBuilder()

        ' Scenery types 1 to 3 use the fir meshes scaled about 575 to 576; type 9 uses "firtope.x"
        ' at 332.3; type 11 is a 16 by 16 billboard.
        If objectClass = E_ObjectClass.OT_Scenery Then
            If modelType = 1 Then
                GameWorld.Objects(slot).Mesh = CloneMesh("firtopa.x").Duplicate()
                GameWorld.Objects(slot).Mesh.SetScale(575, 575, 575)
                GameWorld.Objects(slot).HeightOffset = 0
            End If
            If modelType = 2 Then
                GameWorld.Objects(slot).Mesh = CloneMesh("firtopb.x").Duplicate()
                GameWorld.Objects(slot).Mesh.SetScale(575, 575, 575)
                GameWorld.Objects(slot).HeightOffset = 0
            End If
            If modelType = 3 Then
                GameWorld.Objects(slot).Mesh = CloneMesh("firtopc.x").Duplicate()
                GameWorld.Objects(slot).Mesh.SetScale(576, 576, 576)
            End If
            If modelType = 9 Then
                GameWorld.Objects(slot).Mesh = CloneMesh("firtope.x").Duplicate()
                GameWorld.Objects(slot).Mesh.SetScale(332.3F, 332.3F, 332.3F)
                GameWorld.Objects(slot).Mesh.SetRotation(0, angle, 0)
                GameWorld.Objects(slot).PosX = x
                GameWorld.Objects(slot).PosZ = z
                ' PosX and PosZ are set early here so OccupyCells gets the cell back: 88 / 16
                ' rounds to cell 6, one above the input cell 5, with 2 by 2 as the last two
                ' arguments.
                GameWorld.OccupyCells(slot, CInt(GameWorld.Objects(slot).PosX / 16), CInt(GameWorld.Objects(slot).PosZ / 16), 2, 2)
            End If
            If modelType = 11 Then
                ' The billboard is placed here at the mirrored X, but the SetPosition call below
                ' moves it again like any mesh.
                GameWorld.Objects(slot).Mesh = EngineContext.Scene.CreateBillboard(EngineContext.Globals.GetTex(StringResolver.DecodeString(1445701308)), GameWorld.Land.GetLandRealWidth() - 20 - x, GameWorld.Land.GetHeight(x, z), z, 16, 16)
            End If
        End If

        ' The mesh name ends with the slot number, so each placed object's name differs by slot.
        GameWorld.Objects(slot).Mesh.SetMeshName(StringResolver.DecodeString(1445695904) & CStr(slot))
        GameWorld.Objects(slot).Mesh.SetCullMode(CType(1, CONST_TV_CULLING))
        GameWorld.Objects(slot).Mesh.SetLightingMode(CONST_TV_LIGHTINGMODE.TV_LIGHTING_NORMAL)
        GameWorld.Objects(slot).Mesh.SetMaterial(EngineContext.Globals.GetMat(StringResolver.DecodeString(1445692829)))
        GameWorld.Objects(slot).Mesh.SetShadowCast(True, True)
        GameWorld.Objects(slot).Mesh.ComputeNormals()
        ' The land is sampled at the unmirrored (x, z), while the mesh is placed at the mirrored
        ' X. HeightOffset is whatever the record holds, since only scenery types 1 and 2 reset it
        ' to 0 above.
        GameWorld.Objects(slot).Mesh.SetPosition(GameWorld.Land.GetLandRealWidth() - 20 - x, GameWorld.Land.GetHeight(x, z) + GameWorld.Objects(slot).HeightOffset, z)
        ' The stored angle is scaled by 0.6 for display: an angle of 100 rotates the mesh by 60.
        GameWorld.Objects(slot).Mesh.SetRotation(0, CSng(angle * 0.6), 0)
        GameWorld.Objects(slot).ObjectClass = objectClass
        GameWorld.Objects(slot).ModelType = modelType
        GameWorld.Objects(slot).PosX = x
        GameWorld.Objects(slot).PosZ = z
        ' Marking the slot used must come after AllocateSlot and before any other creation call,
        ' or the next AllocateSlot would hand out this slot again.
        GameWorld.Objects(slot).IsFree = False

        ' The row starts with the slot number, which ReleaseObject parses back to find the row.
        My.Forms.fmain.mapObjectsList.Items.Add(StringResolver.DecodeString(1445692372) & CStr(slot) & StringResolver.DecodeString(1445695614) & objectClass.ToString() & StringResolver.DecodeString(1445696164) & modelType.ToString())
        Return slot
    End Function

    ''' <summary>
    ''' Only the record is filled: the mesh is an empty builder, no object list row is added, and
    ''' Angle is stored unscaled.
    ''' </summary>
    Public Sub InitObjectSlot(ByVal objectClass As E_ObjectClass, ByVal modelType As Integer, ByVal x As Integer, ByVal z As Integer, ByVal angle As Integer)
        Dim slot As Integer = AllocateSlot()

        ' Same cell-to-unit conversion as CreateObject: cell 5 is stored as 88.
        x = x * 16 + 8
        z = z * 16 + 8
        GameWorld.Objects(slot).Mesh = EngineContext.Scene.CreateMeshBuilder()

        GameWorld.Objects(slot).IsFree = False
        GameWorld.Objects(slot).ObjectClass = objectClass
        GameWorld.Objects(slot).ModelType = modelType
        GameWorld.Objects(slot).PosX = x
        GameWorld.Objects(slot).PosZ = z
        GameWorld.Objects(slot).Angle = angle
    End Sub

    ''' <summary>
    ''' Creates a trigger object at cell (cellX, cellZ) shown as a 57 by 157 billboard with the high
    ''' texture, and copies every parameter into the record. Byte flags become Booleans by testing
    ''' for non-zero. Unlike CreateObject, PosX and PosZ keep the cell numbers, and no list row is
    ''' added.
    ''' </summary>
    Public Sub AddGeneralObject(ByVal cellX As Integer, ByVal cellZ As Integer, ByVal kind As Byte, ByVal paramA As Byte, ByVal paramB As Byte, ByVal paramC As UInt16, ByVal occupants() As Integer, ByVal paramD As UInt16, ByVal flagB As Integer, ByVal flagA As Byte, ByVal paramE As Integer)
        GeneralObjectCount += 1  'Total number of general objects in the map
        Dim slot As Integer = AllocateSlot()
        ' Ten empty entries are prepared, but the assignment from occupants below replaces this
        ' array with the caller's array.
        ReDim GameWorld.Objects(slot).Occupants(9)

        GameWorld.Objects(slot).ObjectClass = E_ObjectClass.OT_General
        GameWorld.Objects(slot).ModelType = E_GeneralTypes.Trigger
        GameWorld.Objects(slot).Mesh = New TVMesh
        ' The billboard uses the cell's corner (cellX * 16) with no +8 and is mirrored in X like
        ' CreateObject's meshes; the land height is sampled at the unmirrored corner.
        GameWorld.Objects(slot).Mesh = EngineContext.Scene.CreateBillboard(TextureLoader._highTextureId, GameWorld.Land.GetLandRealWidth - 20 - (cellX * 16), GameWorld.Land.GetHeight((cellX * 16), (cellZ * 16)), cellZ * 16, 57, 157)
        GameWorld.Objects(slot).Mesh.SetMeshName(StringResolver.DecodeString(1445701303) & slot)
        ' The counter is raised before use, so the first trigger gets GeneralId 1. AddOccupant
        ' copies this id into each occupant's ParentId.
        GameWorld.Objects(slot).GeneralId = GeneralObjectCount
        ' Arrays are reference types, so the record and the caller share the same array; the
        ' occupant routines expect ten entries, 0 to 9.
        GameWorld.Objects(slot).Occupants = occupants
        GameWorld.Objects(slot).GeneralParamB = paramB
        GameWorld.Objects(slot).GeneralFlagA = (flagA <> 0)
        GameWorld.Objects(slot).GeneralParamD = paramD
        GameWorld.Objects(slot).GeneralKind = kind
        GameWorld.Objects(slot).GeneralParamA = paramA
        GameWorld.Objects(slot).GeneralParamC = paramC
        GameWorld.Objects(slot).GeneralFlagB = (flagB <> 0)
        GameWorld.Objects(slot).GeneralParamE = paramE
        GameWorld.Objects(slot).PosX = cellX
        GameWorld.Objects(slot).PosZ = cellZ
    End Sub

    ''' <summary>
    ''' Adds slot index to the selected trigger's ten occupant entries. A value already present
    ''' shows a message and changes nothing. Otherwise the first 0 entry takes it, and when all ten
    ''' are filled a second message is shown. Only on success is the occupant's ParentId set to the
    ''' trigger's GeneralId.
    ''' </summary>
    Public Sub AddOccupant(ByVal index As Integer)
        Dim added As Boolean = False

        ' Checking for duplicates first keeps each occupant at most once in the list.
        For k As Integer = 0 To 9
            If GameWorld.Objects(Selection.ObjectIndex).Occupants(k) = index Then
                MsgBox(StringResolver.DecodeString(1445701288), MsgBoxStyle.OkOnly)
                Exit Sub
            End If
        Next

        ' The first 0 entry is used, so entries freed by RemoveOccupant get filled again before
        ' later ones.
        For k As Integer = 0 To 9
            If GameWorld.Objects(Selection.ObjectIndex).Occupants(k) = 0 Then
                GameWorld.Objects(Selection.ObjectIndex).Occupants(k) = index
                added = True
                Exit For
            End If
        Next

        If Not added Then
            MsgBox(StringResolver.DecodeString(1445700977), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' Reached only when an entry was written, since both failure paths exit above.
        GameWorld.Objects(index).ParentId = GameWorld.Objects(Selection.ObjectIndex).GeneralId
    End Sub

    ''' <summary>
    ''' Same duplicate check and first-empty fill as AddOccupant, but on an explicit slot instead of
    ''' the selection. It shows no messages, does not set ParentId and silently does nothing when
    ''' all ten entries are filled.
    ''' </summary>
    Public Sub EnsureOccupant(ByVal index As Integer, ByVal occupant As Integer)
        For k As Integer = 0 To 9
            If GameWorld.Objects(index).Occupants(k) = occupant Then Exit Sub
        Next

        For k As Integer = 0 To 9
            If GameWorld.Objects(index).Occupants(k) = 0 Then
                GameWorld.Objects(index).Occupants(k) = occupant
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Zeroes the first entry equal to index in the selected trigger. It then removes the row at
    ''' stoneTriggersList.SelectedIndex, so the row selected in the list must be the one for this
    ''' occupant and a row must be selected.
    ''' </summary>
    Public Sub RemoveOccupant(ByVal index As Integer)
        For k As Integer = 0 To 9
            If GameWorld.Objects(Selection.ObjectIndex).Occupants(k) = index Then
                GameWorld.Objects(Selection.ObjectIndex).Occupants(k) = 0
                My.Forms.fmain.stoneTriggersList.Items.RemoveAt(My.Forms.fmain.stoneTriggersList.SelectedIndex)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Creates a Discovery object: a 57 by 257 billboard with the low texture, placed like
    ''' AddGeneralObject's at the mirrored cell corner. It stores the five spell parameters and
    ''' keeps cell numbers in PosX and PosZ.
    ''' </summary>
    Public Sub AddSpellObject(ByVal cellX As Integer, ByVal cellZ As Integer, ByVal paramA As Integer, ByVal paramB As Integer, ByVal paramC As Integer, ByVal paramD As Integer, ByVal paramE As Integer)
        Dim slot As Integer = AllocateSlot()
        ReDim GameWorld.Objects(slot).Occupants(9)

        GameWorld.Objects(slot).ObjectClass = E_ObjectClass.OT_General
        GameWorld.Objects(slot).ModelType = E_GeneralTypes.Discovery
        GameWorld.Objects(slot).Mesh = New TVMesh
        ' The height 257 differs from the 157 used for trigger and effect billboards.
        GameWorld.Objects(slot).Mesh = EngineContext.Scene.CreateBillboard(TextureLoader._lowTextureId, GameWorld.Land.GetLandRealWidth - 20 - (cellX * 16), GameWorld.Land.GetHeight((cellX * 16), (cellZ * 16)), cellZ * 16, 57, 257)
        GameWorld.Objects(slot).Mesh.SetMeshName(StringResolver.DecodeString(1445700921) & CStr(slot))
        GameWorld.Objects(slot).SpellParamA = paramA
        GameWorld.Objects(slot).SpellParamB = paramB
        GameWorld.Objects(slot).SpellParamC = paramC
        GameWorld.Objects(slot).SpellParamD = paramD
        GameWorld.Objects(slot).SpellParamE = paramE
        GameWorld.Objects(slot).PosX = cellX
        GameWorld.Objects(slot).PosZ = cellZ
    End Sub

    ''' <summary>
    ''' Creates an effect object of the given type as a 57 by 157 billboard with the off texture.
    ''' EffectX and EffectZ keep the unit position of the billboard, while PosX and PosZ keep the
    ''' cells.
    ''' </summary>
    Public Sub AddEffectObject(ByVal effect As E_EffectTypes, ByVal cellX As Integer, ByVal cellZ As Integer, ByVal paramA As Integer, ByVal paramB As Integer, ByVal paramC As Integer)
        Dim slot As Integer = AllocateSlot()
        ReDim GameWorld.Objects(slot).Occupants(9)

        GameWorld.Objects(slot).ObjectClass = E_ObjectClass.OT_Effect
        GameWorld.Objects(slot).ModelType = CInt(effect)
        GameWorld.Objects(slot).Mesh = New TVMesh
        GameWorld.Objects(slot).Mesh = EngineContext.Scene.CreateBillboard(TextureLoader._offTextureId, GameWorld.Land.GetLandRealWidth - 20 - (cellX * 16), GameWorld.Land.GetHeight((cellX * 16), (cellZ * 16)), cellZ * 16, 57, 157)
        GameWorld.Objects(slot).Mesh.SetMeshName(StringResolver.DecodeString(1445700914) & CStr(slot))
        ' The same mirrored X as the billboard: cell 10 gives land real width - 20 - 160.
        GameWorld.Objects(slot).EffectX = CInt(GameWorld.Land.GetLandRealWidth - 20 - (cellX * 16))
        GameWorld.Objects(slot).EffectZ = cellZ * 16
        GameWorld.Objects(slot).PosX = cellX
        GameWorld.Objects(slot).PosZ = cellZ
    End Sub

    Public Sub ClearAllObjects()
        ' The array size and LastObjectIndex are kept, so AllocateSlot reuses these slots instead
        ' of growing. Like ReleaseObject, this destroys the meshes. Nothing is selected after it.
        For k As Integer = 0 To LastObjectIndex
            If Not GameWorld.Objects(k).IsFree Then
                GameWorld.Objects(k).IsFree = True
                If GameWorld.Objects(k).Mesh IsNot Nothing Then
                    GameWorld.Objects(k).Mesh.Destroy()
                    GameWorld.Objects(k).Mesh = Nothing
                End If
                ' Class OT_None and type -1 mark the record as empty, so a reused slot does not
                ' keep its old class and type.
                GameWorld.Objects(k).ObjectClass = E_ObjectClass.OT_None
                GameWorld.Objects(k).ModelType = -1
            End If
        Next
        My.Forms.fmain.mapObjectsList.Items.Clear()
        ClearSelection()
    End Sub

    ''' <summary>
    ''' Sets each object's mesh Y to the land height at its current mesh X and Z, keeping X and Z.
    ''' Only objects within 10 units of the box [minX, maxX] by [minZ, maxZ] are moved, with edges
    ''' excluded. A max of -1 means 4064.
    ''' </summary>
    Public Sub SnapToLand(ByVal minX As Integer, ByVal minZ As Integer, ByVal maxX As Integer, ByVal maxZ As Integer)
        If maxX = -1 Then maxX = 4064
        If maxZ = -1 Then maxZ = 4064
        ' With LastObjectIndex at 0 the method returns at once, so a lone object in slot 0 is
        ' never snapped.
        If LastObjectIndex = 0 Then Exit Sub

        ' This loop runs to UBound of the array rather than to LastObjectIndex, and it calls
        ' GetPosition on every record not marked free.
        For k As Integer = 0 To UBound(GameWorld.Objects)
            If Not GameWorld.Objects(k).IsFree Then
                Dim position As TV_3DVECTOR = GameWorld.Objects(k).Mesh.GetPosition()
                If position.x > minX - 10 And GameWorld.Objects(k).Mesh.GetPosition().x < maxX + 10 Then
                    Dim positionZ As TV_3DVECTOR = GameWorld.Objects(k).Mesh.GetPosition()
                    If positionZ.z > minZ - 10 And GameWorld.Objects(k).Mesh.GetPosition().z < maxZ + 10 Then
                        ' HeightOffset is not added here, so objects placed with an offset end up
                        ' exactly on the land height.
                        GameWorld.Objects(k).Mesh.SetPosition(GameWorld.Objects(k).Mesh.GetPosition().x, GameWorld.Land.GetHeight(GameWorld.Objects(k).Mesh.GetPosition().x, GameWorld.Objects(k).Mesh.GetPosition().z), GameWorld.Objects(k).Mesh.GetPosition().z)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shifts every meshed object by one grid step of 32 units and wraps around a 1 to 127 range. A
    ''' direction of 1 adds a step, 2 subtracts one, and any other value leaves that axis alone.
    ''' </summary>
    Public Sub WrapObjectsOnGrid(ByVal directionX As Integer, ByVal directionZ As Integer)
        Dim position As TV_3DVECTOR
        For k As Integer = 0 To LastObjectIndex
            If GameWorld.Objects(k).Mesh IsNot Nothing Then
                position = GameWorld.Objects(k).Mesh.GetPosition()
                ' Positions become grid steps as Singles, so a fraction is kept: X 100 becomes
                ' 3.125 and ends at 4.125 * 32 = 132 after a +1 step.
                position.x = position.x / 32
                position.z = position.z / 32
                If directionX = 1 Then position.x = position.x + 1
                If directionX = 2 Then position.x = position.x - 1
                If directionZ = 1 Then position.z = position.z + 1
                If directionZ = 2 Then position.z = position.z - 1
                ' Wrapping skips 0 and 128: step 127 moved by +1 becomes 1 (X 32), and step 1
                ' moved by -1 becomes 127 (X 4064).
                If position.x > 127 Then position.x = 1
                If position.x < 1 Then position.x = 127
                If position.z > 127 Then position.z = 1
                If position.z < 1 Then position.z = 127
                ' Y is resampled from the land at the new position, which drops any height offset.
                GameWorld.Objects(k).Mesh.SetPosition(position.x * 32, GameWorld.Land.GetHeight(position.x * 32, position.z * 32), position.z * 32)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the enum's values mapped to their names, sorted by value, so IndexOfKey gives a
    ''' value's row in a combo filled in that order. For E_BuildingTypes, GuardPost (17) is at index
    ''' 12. A type that is not an enum yields an empty list.
    ''' </summary>
    Public Function GetEnumEntries(Of T)() As SortedList(Of Integer, String)
        Dim enumType As Type = GetType(T)
        Dim entries As New SortedList(Of Integer, String)
        Dim names() As String
        Dim k As Integer
        Try
            If enumType.BaseType Is GetType([Enum]) Then
                names = [Enum].GetNames(enumType)
                For k = 0 To names.Length - 1
                    ' SortedList.Add throws on a repeated key, so an enum with two names for one
                    ' value lands in the Catch.
                    entries.Add(Convert.ToInt32([Enum].Parse(enumType, names(k))), names(k))
                Next
            End If
        Catch ex As Exception
            ' Callers get Nothing on any failure, not an empty list.
            Return Nothing
        End Try
        Return entries
    End Function

    ''' <summary>
    ''' Places one object of the record's class and type for its owner through the call the code has
    ''' for that class, and returns its slot. x and z are that call's own coordinates; general objects
    ''' and discoveries take the record's kind, parameters, flags and occupants, buildings its angle as
    ''' quarter turns, scenery its angle.
    ''' </summary>
    Public Function SpawnObject(ByVal record As GameWorld.ObjectRecord, ByVal x As Integer, ByVal z As Integer) As Integer
        ' The Subs below take the first free slot, so freeing it again here gives them this one.
        Dim slot As Integer = AllocateSlot()
        ' Buildings rely on this, since PlaceBuilding's result is not read and the slot is assumed
        ' to be the one it filled. Followers and scenery replace slot with the index their call
        ' returns.
        GameWorld.Objects(slot).IsFree = True
        ' Followers, buildings and scenery each have their own call; in Case Else, triggers,
        ' discoveries and effects get their builders and every other class gets a bare record from
        ' InitObjectSlot.
        Select Case record.ObjectClass
            Case E_ObjectClass.OT_Followers
                ' The last two arguments are False and -1, as this call passes them for every
                ' follower.
                slot = FollowerSprites.CreateFollower(CType(record.ModelType, E_FollowerTypes), x, z, record.Owner, False, -1)
            Case E_ObjectClass.OT_Buildings
                ' The angle is passed rounded to an integer.
                BuildingPlacer.PlaceBuilding(CType(record.ModelType, E_BuildingTypes), x, z, record.Owner, CInt(record.Angle), True)
            Case E_ObjectClass.OT_Scenery
                slot = CreateObject(record.ObjectClass, record.ModelType, x, z, CInt(record.Angle))
            Case Else
                If record.ObjectClass = E_ObjectClass.OT_General And record.ModelType = E_GeneralTypes.Trigger Then
                    AddGeneralObject(x, z, record.GeneralKind, record.GeneralParamA, record.GeneralParamB, record.GeneralParamC, record.Occupants, record.GeneralParamD, If(record.GeneralFlagB, 1, 0), If(record.GeneralFlagA, 1, 0), record.GeneralParamE)
                ElseIf record.ObjectClass = E_ObjectClass.OT_General And record.ModelType = E_GeneralTypes.Discovery Then
                    AddSpellObject(x, z, record.SpellParamA, record.SpellParamB, record.SpellParamC, record.SpellParamD, record.SpellParamE)
                ElseIf record.ObjectClass = E_ObjectClass.OT_Effect Then
                    AddEffectObject(CType(record.ModelType, E_EffectTypes), x, z, 0, 0, 0)
                Else
                    InitObjectSlot(record.ObjectClass, record.ModelType, x, z, CInt(record.Angle))
                End If
        End Select
        ' These fields are written after every branch, overwriting what the called routine set.
        ' This is where the CreateObject path first gets its Angle and every path gets the
        ' record's Owner.
        GameWorld.Objects(slot).IsFree = False
        GameWorld.Objects(slot).ObjectClass = record.ObjectClass
        GameWorld.Objects(slot).ModelType = record.ModelType
        GameWorld.Objects(slot).Owner = record.Owner
        GameWorld.Objects(slot).Angle = record.Angle
        Return slot
    End Function

End Module
