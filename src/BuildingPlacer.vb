''' <summary>
''' Creates one building object on the map. It takes a slot in GameWorld.Objects, attaches a mesh
''' chosen by building type and tribe, and sets the footprint size and orientation. It then places
''' the mesh at terrain height over the footprint centre, marks the footprint cells as occupied,
''' applies common render settings and lists the object in the main form. The steps must run in this
''' order: the mesh must exist before it is scaled or named, and Width and Depth must be set before
''' positioning and cell occupation read them.
''' </summary>
Module BuildingPlacer
    ''' <summary>
    ''' Takes the building type and a map tile position. The tribe number becomes the owner and also
    ''' indexes ObjectManager._labelNames to pick the mesh variant. The rotation is counted in
    ''' quarter turns about the vertical axis.
    ''' </summary>
    Public Sub PlaceBuilding(ByVal buildingType As ObjectManager.E_BuildingTypes, ByVal tileX As Integer, ByVal tileZ As Integer, ByVal tribe As Integer, ByVal rotation As Integer, ByVal addedLast As Boolean)
        Dim index As Integer

        ' Only x is mirrored, within 0 to 127 and then shifted by 3, while z is only shifted by 2;
        ' an input of (10, 10) is stored as tile (114, 12).
        tileX = 127 - tileX - 3  'invert our x and z and center the mapsquare
        tileZ = tileZ + 2

        ' The returned index addresses the object for the rest of the method and keeps the mesh
        ' and light names below distinct per building.
        index = ObjectManager.AllocateSlot()
        GameWorld.Objects(index).Mesh = New MTV3D65.TVMesh

        GameWorld.Objects(index).Mesh = EngineContext.Scene.CreateMeshBuilder()

        ' Selection, owner, object class and type are written before any mesh is chosen, so every
        ' building type gets them, including types the If chain below does not match.
        GameWorld.Objects(index).IsSelected = False
        GameWorld.Objects(index).Owner = tribe
        GameWorld.Objects(index).ObjectClass = ObjectManager.E_ObjectClass.OT_Buildings
        GameWorld.Objects(index).ModelType = buildingType

        ' Small, medium and large huts load the same tribe mesh under the "buildings" prefix at
        ' the same scale, and the Select below gives them the same 3 by 3 footprint, so they
        ' differ only in the stored ModelType.
        If buildingType = ObjectManager.E_BuildingTypes.SmallHut Then
            GameWorld.Objects(index).Mesh = ObjectManager.CloneMesh("buildings" & ObjectManager._labelNames(tribe)).Duplicate()
            GameWorld.Objects(index).Mesh.SetScale(422.5, 422.5, 422.5)
        End If
        If buildingType = ObjectManager.E_BuildingTypes.MediumHut Then
            GameWorld.Objects(index).Mesh = ObjectManager.CloneMesh("buildings" & ObjectManager._labelNames(tribe)).Duplicate()
            GameWorld.Objects(index).Mesh.SetScale(422.5, 422.5, 422.5)
        End If
        If buildingType = ObjectManager.E_BuildingTypes.LargeHut Then
            GameWorld.Objects(index).Mesh = ObjectManager.CloneMesh("buildings" & ObjectManager._labelNames(tribe)).Duplicate()
            GameWorld.Objects(index).Mesh.SetScale(422.5, 422.5, 422.5)
        End If
        If buildingType = ObjectManager.E_BuildingTypes.Temple Then
            GameWorld.Objects(index).Mesh = ObjectManager.CloneMesh("temple" & ObjectManager._labelNames(tribe)).Duplicate()
            GameWorld.Objects(index).Mesh.SetScale(422.5, 422.5, 422.5)
        End If
        ' The spy hut is the one tribe mesh here with no SetScale call, so it keeps whatever scale
        ' its duplicated source mesh has.
        If buildingType = ObjectManager.E_BuildingTypes.SpyTrainingHut Then
            GameWorld.Objects(index).Mesh = ObjectManager.CloneMesh("spy_hut" & ObjectManager._labelNames(tribe)).Duplicate()
        End If
        If buildingType = ObjectManager.E_BuildingTypes.FirewarriorTrainingHut Then
            GameWorld.Objects(index).Mesh = ObjectManager.CloneMesh("firewarrior_hut" & ObjectManager._labelNames(tribe)).Duplicate()
            GameWorld.Objects(index).Mesh.SetScale(422.5, 422.5, 422.5)
        End If
        If buildingType = ObjectManager.E_BuildingTypes.WarriorTrainingHut Then
            GameWorld.Objects(index).Mesh = ObjectManager.CloneMesh("warrior_hut" & ObjectManager._labelNames(tribe)).Duplicate()
            GameWorld.Objects(index).Mesh.SetScale(422.5, 422.5, 422.5)
        End If
        If buildingType = ObjectManager.E_BuildingTypes.GuardTower Then
            GameWorld.Objects(index).Mesh = ObjectManager.CloneMesh("tower" & ObjectManager._labelNames(tribe)).Duplicate()
            GameWorld.Objects(index).Mesh.SetScale(422.5, 422.5, 422.5)
        End If
        If buildingType = ObjectManager.E_BuildingTypes.BoatHut Then
            GameWorld.Objects(index).Mesh = ObjectManager.CloneMesh("boathut" & ObjectManager._labelNames(tribe)).Duplicate()
            GameWorld.Objects(index).Mesh.SetScale(422.5, 422.5, 422.5)
        End If
        If buildingType = ObjectManager.E_BuildingTypes.BalloonHut Then
            GameWorld.Objects(index).Mesh = ObjectManager.CloneMesh("balloonhut" & ObjectManager._labelNames(tribe)).Duplicate()
            GameWorld.Objects(index).Mesh.SetScale(422.5, 422.5, 422.5)
        End If
        ' The pillars use a single mesh for all tribes, a much smaller scale factor and a texture
        ' loaded from EngineContext.AssetPath each time one is placed.
        If buildingType = ObjectManager.E_BuildingTypes.RS_Pillars Then
            GameWorld.Objects(index).Mesh = ObjectManager.CloneMesh("doo8BSheets").Duplicate()
            GameWorld.Objects(index).Mesh.SetScale(12.5, 12.5, 12.5)
            Dim textureId As Integer = EngineContext.TextureFactory.LoadTexture(EngineContext.AssetPath & "fuh9doo8BSheets.bmp")
            GameWorld.Objects(index).Mesh.SetTexture(textureId)
        End If

        ' Naming the mesh after the slot index gives each building's mesh its own name, for
        ' example "building7" for slot 7.
        GameWorld.Objects(index).Mesh.SetMeshName("building" & CStr(index))

        ' Each case records the tile position, sets the footprint in tiles and stores the
        ' rotation; most also turn on shadow casting and rotate the mesh. Footprints are Temple 5,
        ' FirewarriorTrainingHut and RS_Pillars 4, the three huts plus WarriorTrainingHut, BoatHut
        ' and BalloonHut 3, SpyTrainingHut 2, and GuardTower and GuardPost 1.
        Select Case buildingType
            Case ObjectManager.E_BuildingTypes.FirewarriorTrainingHut
                GameWorld.Objects(index).Mesh.SetShadowCast(True, EngineContext.FrameIndex)
                ' 1.570785 is close to a quarter turn in radians, so rotation values 0 to 3 give
                ' roughly 0, 90, 180 or 270 degrees; rotation 2 yields 3.14157.
                GameWorld.Objects(index).Mesh.SetRotation(0.0, (rotation * 1.570785), 0.0)
                GameWorld.Objects(index).TileX = tileX
                GameWorld.Objects(index).TileZ = tileZ
                GameWorld.Objects(index).Width = 4
                GameWorld.Objects(index).Depth = 4
                ' A tile spans 32 world units, and adding Width*16 (half the footprint times 32)
                ' moves the mesh from the footprint corner to its centre; with tileX 114 and Width
                ' 4, x = 3648 + 64 = 3712. The height is sampled from the terrain at that same
                ' centre x and z so the building rests on the ground.
                GameWorld.Objects(index).Mesh.SetPosition((tileX * 32) + (GameWorld.Objects(index).Width * 16), GameWorld.Land.GetHeight((tileX * 32) + (GameWorld.Objects(index).Width * 16), (tileZ * 32) + (GameWorld.Objects(index).Depth * 16)), (tileZ * 32) + (GameWorld.Objects(index).Depth * 16))
                GameWorld.Objects(index).Rotation = rotation

            Case ObjectManager.E_BuildingTypes.WarriorTrainingHut
                GameWorld.Objects(index).Mesh.SetShadowCast(True, EngineContext.FrameIndex)
                GameWorld.Objects(index).Mesh.SetRotation(0.0, (rotation * 1.570785), 0.0)
                GameWorld.Objects(index).TileX = tileX
                GameWorld.Objects(index).TileZ = tileZ
                GameWorld.Objects(index).Width = 3
                GameWorld.Objects(index).Depth = 3
                GameWorld.Objects(index).Mesh.SetPosition((tileX * 32) + (GameWorld.Objects(index).Width * 16), GameWorld.Land.GetHeight((tileX * 32) + (GameWorld.Objects(index).Width * 16), (tileZ * 32) + (GameWorld.Objects(index).Depth * 16)), (tileZ * 32) + (GameWorld.Objects(index).Depth * 16))
                GameWorld.Objects(index).Rotation = rotation

            Case ObjectManager.E_BuildingTypes.SmallHut
                GameWorld.Objects(index).Mesh.SetShadowCast(True, EngineContext.FrameIndex)
                GameWorld.Objects(index).Mesh.SetRotation(0.0, (rotation * 1.570785), 0.0)
                GameWorld.Objects(index).TileX = tileX
                GameWorld.Objects(index).TileZ = tileZ
                GameWorld.Objects(index).Width = 3
                GameWorld.Objects(index).Depth = 3
                GameWorld.Objects(index).Mesh.SetPosition((tileX * 32) + (GameWorld.Objects(index).Width * 16), GameWorld.Land.GetHeight((tileX * 32) + (GameWorld.Objects(index).Width * 16), (tileZ * 32) + (GameWorld.Objects(index).Depth * 16)), (tileZ * 32) + (GameWorld.Objects(index).Depth * 16))
                GameWorld.Objects(index).Rotation = rotation

            Case ObjectManager.E_BuildingTypes.MediumHut
                GameWorld.Objects(index).Mesh.SetShadowCast(True, EngineContext.FrameIndex)
                GameWorld.Objects(index).Mesh.SetRotation(0.0, (rotation * 1.570785), 0.0)
                GameWorld.Objects(index).TileX = tileX
                GameWorld.Objects(index).TileZ = tileZ
                GameWorld.Objects(index).Width = 3
                GameWorld.Objects(index).Depth = 3
                GameWorld.Objects(index).Mesh.SetPosition((tileX * 32) + (GameWorld.Objects(index).Width * 16), GameWorld.Land.GetHeight((tileX * 32) + (GameWorld.Objects(index).Width * 16), (tileZ * 32) + (GameWorld.Objects(index).Depth * 16)), (tileZ * 32) + (GameWorld.Objects(index).Depth * 16))
                GameWorld.Objects(index).Rotation = rotation

            Case ObjectManager.E_BuildingTypes.LargeHut
                GameWorld.Objects(index).Mesh.SetShadowCast(True, EngineContext.FrameIndex)
                GameWorld.Objects(index).Mesh.SetRotation(0.0, (rotation * 1.570785), 0.0)
                GameWorld.Objects(index).TileX = tileX
                GameWorld.Objects(index).TileZ = tileZ
                GameWorld.Objects(index).Width = 3
                GameWorld.Objects(index).Depth = 3
                GameWorld.Objects(index).Mesh.SetPosition((tileX * 32) + (GameWorld.Objects(index).Width * 16), GameWorld.Land.GetHeight((tileX * 32) + (GameWorld.Objects(index).Width * 16), (tileZ * 32) + (GameWorld.Objects(index).Depth * 16)), (tileZ * 32) + (GameWorld.Objects(index).Depth * 16))
                GameWorld.Objects(index).Rotation = rotation

            ' The guard post keeps only the stored Rotation value, with no mesh rotation. Unlike
            ' every other case, it also adds a point light at the mesh position.
            Case ObjectManager.E_BuildingTypes.GuardPost
                GameWorld.Objects(index).Mesh.SetShadowCast(True, EngineContext.FrameIndex)
                GameWorld.Objects(index).TileX = tileX
                GameWorld.Objects(index).TileZ = tileZ
                GameWorld.Objects(index).Width = 1
                GameWorld.Objects(index).Depth = 1
                GameWorld.Objects(index).Mesh.SetPosition((tileX * 32) + (GameWorld.Objects(index).Width * 16), GameWorld.Land.GetHeight((tileX * 32) + (GameWorld.Objects(index).Width * 16), (tileZ * 32) + (GameWorld.Objects(index).Depth * 16)), (tileZ * 32) + (GameWorld.Objects(index).Depth * 16))
                GameWorld.Objects(index).Rotation = rotation
                ' The light must be created after SetPosition because it reads GetPosition;
                ' appending the slot index gives each guard post's light its own name.
                EngineContext.LightSystem.CreatePointLight(GameWorld.Objects(index).Mesh.GetPosition(), 0.8, 0.7, 0.4, 80, "Guard Train Point Light" & index)

            Case ObjectManager.E_BuildingTypes.Temple
                GameWorld.Objects(index).Mesh.SetShadowCast(True, EngineContext.FrameIndex)
                GameWorld.Objects(index).Mesh.SetRotation(0.0, (rotation * 1.570785), 0.0)
                GameWorld.Objects(index).TileX = tileX
                GameWorld.Objects(index).TileZ = tileZ
                GameWorld.Objects(index).Width = 5
                GameWorld.Objects(index).Depth = 5
                GameWorld.Objects(index).Mesh.SetPosition((tileX * 32) + (GameWorld.Objects(index).Width * 16), GameWorld.Land.GetHeight((tileX * 32) + (GameWorld.Objects(index).Width * 16), (tileZ * 32) + (GameWorld.Objects(index).Depth * 16)), (tileZ * 32) + (GameWorld.Objects(index).Depth * 16))
                GameWorld.Objects(index).Rotation = rotation

            Case ObjectManager.E_BuildingTypes.SpyTrainingHut
                GameWorld.Objects(index).Mesh.SetShadowCast(True, EngineContext.FrameIndex)
                GameWorld.Objects(index).Mesh.SetRotation(0.0, (rotation * 1.570785), 0.0)
                GameWorld.Objects(index).TileX = tileX
                GameWorld.Objects(index).TileZ = tileZ
                GameWorld.Objects(index).Width = 2
                GameWorld.Objects(index).Depth = 2
                GameWorld.Objects(index).Mesh.SetPosition((tileX * 32) + (GameWorld.Objects(index).Width * 16), GameWorld.Land.GetHeight((tileX * 32) + (GameWorld.Objects(index).Width * 16), (tileZ * 32) + (GameWorld.Objects(index).Depth * 16)), (tileZ * 32) + (GameWorld.Objects(index).Depth * 16))
                GameWorld.Objects(index).Rotation = rotation

            Case ObjectManager.E_BuildingTypes.GuardTower
                GameWorld.Objects(index).Mesh.SetShadowCast(True, EngineContext.FrameIndex)
                GameWorld.Objects(index).Mesh.SetRotation(0.0, (rotation * 1.570785), 0.0)
                GameWorld.Objects(index).TileX = tileX
                GameWorld.Objects(index).TileZ = tileZ
                GameWorld.Objects(index).Width = 1
                GameWorld.Objects(index).Depth = 1
                GameWorld.Objects(index).Mesh.SetPosition((tileX * 32) + (GameWorld.Objects(index).Width * 16), GameWorld.Land.GetHeight((tileX * 32) + (GameWorld.Objects(index).Width * 16), (tileZ * 32) + (GameWorld.Objects(index).Depth * 16)), (tileZ * 32) + (GameWorld.Objects(index).Depth * 16))
                GameWorld.Objects(index).Rotation = rotation

            ' BoatHut and BalloonHut share this case, so both get the same 3 by 3 footprint and
            ' handling.
            Case ObjectManager.E_BuildingTypes.BoatHut, ObjectManager.E_BuildingTypes.BalloonHut
                GameWorld.Objects(index).Mesh.SetShadowCast(True, EngineContext.FrameIndex)
                GameWorld.Objects(index).Mesh.SetRotation(0.0, (rotation * 1.570785), 0.0)
                GameWorld.Objects(index).TileX = tileX
                GameWorld.Objects(index).TileZ = tileZ
                GameWorld.Objects(index).Width = 3
                GameWorld.Objects(index).Depth = 3
                GameWorld.Objects(index).Mesh.SetPosition((tileX * 32) + (GameWorld.Objects(index).Width * 16), GameWorld.Land.GetHeight((tileX * 32) + (GameWorld.Objects(index).Width * 16), (tileZ * 32) + (GameWorld.Objects(index).Depth * 16)), (tileZ * 32) + (GameWorld.Objects(index).Depth * 16))
                GameWorld.Objects(index).Rotation = rotation

            ' RS_Pillars neither casts a shadow nor has its mesh rotated, though the rotation
            ' value is still recorded on the object.
            Case ObjectManager.E_BuildingTypes.RS_Pillars
                GameWorld.Objects(index).TileX = tileX
                GameWorld.Objects(index).TileZ = tileZ
                GameWorld.Objects(index).Width = 4
                GameWorld.Objects(index).Depth = 4
                GameWorld.Objects(index).Mesh.SetPosition((tileX * 32) + (GameWorld.Objects(index).Width * 16), GameWorld.Land.GetHeight((tileX * 32) + (GameWorld.Objects(index).Width * 16), (tileZ * 32) + (GameWorld.Objects(index).Depth * 16)), (tileZ * 32) + (GameWorld.Objects(index).Depth * 16))
                GameWorld.Objects(index).Rotation = rotation
        End Select

        ' This must run after the Select because it reads Width and Depth set there. The balloon
        ' hut shares the boat hut's case.
        GameWorld.OccupyCells(index, tileX, tileZ, GameWorld.Objects(index).Width, GameWorld.Objects(index).Depth)

        ' These render settings apply to every building type after the Select, including alpha
        ' blending and the shared "trees" material. ComputeNormals runs last, after the mesh has
        ' been scaled and positioned.
        GameWorld.Objects(index).Mesh.SetBlendingMode(MTV3D65.CONST_TV_BLENDINGMODE.TV_BLEND_ALPHA)
        GameWorld.Objects(index).Mesh.SetLightingMode(MTV3D65.CONST_TV_LIGHTINGMODE.TV_LIGHTING_NORMAL)
        GameWorld.Objects(index).Mesh.SetCullMode(MTV3D65.CONST_TV_CULLING.TV_BACK_CULL)
        GameWorld.Objects(index).Mesh.SetMaterial(EngineContext.Globals.GetMat("trees"))
        GameWorld.Objects(index).Mesh.ComputeNormals()

        ' The entry uses the enum name, for example "Building 7 - Type: Temple - Tribe: 1".
        My.Forms.fmain.mapObjectsList.Items.Add("Building " & index & " - Type: " & buildingType.ToString() & " - Tribe: " & CStr(tribe))

    End Sub
End Module
