' Loads the follower billboard textures under name keys, then places followers on the map as
' billboards that use those textures. LoadFollowerTextures must run first, because CreateFollower
' looks textures up by the same keys. Each key is a kind prefix plus ObjectManager._labelNames of
' the owner. CreateFollower fills a slot from ObjectManager.AllocateSlot in GameWorld.Objects,
' attaches the billboard and lists the follower in the main form's object list.
Imports MTV3D65

Module FollowerSprites
    ''' <summary>
    ''' Registers the wild follower texture, then six textures for each of labels 0 to 3, then the
    ''' flag texture; all of them use black as the transparent color key.
    ''' </summary>
    Sub LoadFollowerTextures()

        'mesh_follower
        EngineContext.TextureFactory.LoadTexture(EngineContext.AssetPath + "tribeman.raw", "mesh_follower", 64, 64, CONST_TV_COLORKEY.TV_COLORKEY_BLACK)

        Dim u As Integer = 0
        ' For u = 2 the warrior entry is read from tribeman\mesh_warrior plus _labelNames(2) plus
        ' .raw and stored under mesh_warrior plus _labelNames(2), which is the key CreateFollower
        ' asks for when the owner is 2.
        Do Until u = 4
            ' firewarrior from mesh_follower
            EngineContext.TextureFactory.LoadTexture(EngineContext.AssetPath + "tribeman\mesh_firewarrior" + ObjectManager._labelNames(u) + ".raw", "mesh_firewarrior" + ObjectManager._labelNames(u), 64, 64, CONST_TV_COLORKEY.TV_COLORKEY_BLACK)

            ' brave from mesh_follower
            EngineContext.TextureFactory.LoadTexture(EngineContext.AssetPath + "tribeman\mesh_braves" + ObjectManager._labelNames(u) + ".raw", "mesh_braves" + ObjectManager._labelNames(u), 64, 64, CONST_TV_COLORKEY.TV_COLORKEY_BLACK)

            ' warrior from mesh_follower
            EngineContext.TextureFactory.LoadTexture(EngineContext.AssetPath + "tribeman\mesh_warrior" + ObjectManager._labelNames(u) + ".raw", "mesh_warrior" + ObjectManager._labelNames(u), 64, 64, CONST_TV_COLORKEY.TV_COLORKEY_BLACK)

            ' preacher from mesh_follower
            EngineContext.TextureFactory.LoadTexture(EngineContext.AssetPath + "tribeman\mesh_preacher" + ObjectManager._labelNames(u) + ".raw", "mesh_preacher" + ObjectManager._labelNames(u), 64, 64, CONST_TV_COLORKEY.TV_COLORKEY_BLACK)

            ' spy from mesh_follower
            EngineContext.TextureFactory.LoadTexture(EngineContext.AssetPath + "tribeman\mesh_spy" + ObjectManager._labelNames(u) + ".raw", "mesh_spy" + ObjectManager._labelNames(u), 64, 64, CONST_TV_COLORKEY.TV_COLORKEY_BLACK)

            ' shaman from mesh_follower
            EngineContext.TextureFactory.LoadTexture(EngineContext.AssetPath + "tribeman\mesh_shaman" + ObjectManager._labelNames(u) + ".raw", "mesh_shaman" + ObjectManager._labelNames(u), 64, 64, CONST_TV_COLORKEY.TV_COLORKEY_BLACK)

            u = u + 1
        Loop

        'flags
        EngineContext.TextureFactory.LoadTexture(EngineContext.AssetPath + "ride\mesh_flags.raw", "mesh_flags", 32, 32, CONST_TV_COLORKEY.TV_COLORKEY_BLACK)
    End Sub

    ''' <summary>
    ''' Returns the slot index given to the new follower; newowner serves both as the index into
    ''' _labelNames for the texture and as the stored Owner.
    ''' </summary>
    Function CreateFollower(ByVal newtyp As ObjectManager.E_FollowerTypes _
                , ByVal xt As Integer _
                , ByVal yt As Integer _
                , ByVal newowner As Integer _
                , ByVal newa As Boolean _
                , ByVal unreal_z As Integer) As Integer

        Dim o As Integer
        Dim t As Integer
        ' The slot index t also goes into the billboard and mesh names, so each follower's names
        ' differ by slot.
        t = ObjectManager.AllocateSlot()
        GameWorld.Objects(t).TileX = xt
        GameWorld.Objects(t).TileZ = yt
        GameWorld.Objects(t).ObjectClass = ObjectManager.E_ObjectClass.OT_Followers
        GameWorld.Objects(t).ModelType = newtyp
        GameWorld.Objects(t).IsFree = False
        ' Wildman ignores the owner and uses the shared texture; if newtyp matches none of these
        ' cases, o keeps its default of 0.
        If newtyp = ObjectManager.E_FollowerTypes.Wildman Then
            o = EngineContext.Globals.GetTex("mesh_follower")
        End If
        If newtyp = ObjectManager.E_FollowerTypes.Firewarrior Then
            o = EngineContext.Globals.GetTex("mesh_firewarrior" + ObjectManager._labelNames(newowner))
        End If
        If newtyp = ObjectManager.E_FollowerTypes.Brave Then
            o = EngineContext.Globals.GetTex("mesh_braves" + ObjectManager._labelNames(newowner))
        End If
        If newtyp = ObjectManager.E_FollowerTypes.Warrior Then
            o = EngineContext.Globals.GetTex("mesh_warrior" + ObjectManager._labelNames(newowner))
        End If
        If newtyp = ObjectManager.E_FollowerTypes.Preacher Then
            o = EngineContext.Globals.GetTex("mesh_preacher" + ObjectManager._labelNames(newowner))
        End If
        If newtyp = ObjectManager.E_FollowerTypes.Spy Then
            o = EngineContext.Globals.GetTex("mesh_spy" + ObjectManager._labelNames(newowner))
        End If
        If newtyp = ObjectManager.E_FollowerTypes.Shaman Then
            o = EngineContext.Globals.GetTex("mesh_shaman" + ObjectManager._labelNames(newowner))
        End If
        ' Tiles are 16 world units apart and x is mirrored from the land width. For xt = 2, yt = 3
        ' the billboard stands at x = width - 52, z = 106, on the ground there.
        Dim x As Single = GameWorld.Land.GetLandRealWidth - 20 - xt * 16, z As Single = yt * 16 + 58
        GameWorld.Objects(t).Mesh = EngineContext.Scene.CreateBillboard(o, x, GameWorld.Land.GetHeight(x, z), z, 64, 64, "Follower" + CStr(t))
        GameWorld.Objects(t).Mesh.SetLightingMode(CONST_TV_LIGHTINGMODE.TV_LIGHTING_NORMAL)
        GameWorld.Objects(t).Mesh.SetCullMode(CONST_TV_CULLING.TV_BACK_CULL)
        GameWorld.Objects(t).Owner = newowner
        GameWorld.Objects(t).Mesh.SetMeshName("follower" + CStr(t))
        ' Assigning to the function name sets the return value without leaving, so the facing flag
        ' and the list entry below are still written.
        CreateFollower = t

        GameWorld.Objects(t).Facing = False

        ' For slot 5, a Brave of owner 1 at tile 2, 3 appears as (5): Brave 1 2 3.
        My.Forms.fmain.mapObjectsList.Items.Add("(" + CStr(t) + ")" + ": " + newtyp.ToString + " " + CStr(newowner) + " " + CStr(xt) + " " + CStr(yt))
    End Function

End Module
