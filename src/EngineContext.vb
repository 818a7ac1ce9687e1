Imports MTV3D65

''' <summary>
''' Module fields give every form the same engine objects; only AssetPath, IsPaused and IsRunning
''' get values here, the rest start as Nothing.
''' </summary>
Module EngineContext

    Public Engine As TVEngine
    Public MaterialFactory As TVMaterialFactory
    Public TextureFactory As TVTextureFactory
    Public Globals As TVGlobals
    Public Scene As TVScene
    Public Camera As TVCamera
    Public InputEngine As TVInputEngine
    Public AtmosphereSystem As TVAtmosphere
    Public LightSystem As TVLightEngine
    Public Mesh As TVMesh
    Public MathLibrary As TVMathLibrary
    Public BlockView As HeightmapView
    Public FrameIndex As Integer
    Public LastFrame As Integer
    Public Sculptor As TerrainSculptor
    Public LightHost As LightEngineHost
    ''' <summary>
    ''' Evaluated once, when the module is first used; the suffix comes from
    ''' StringResolver.DecodeString.
    ''' </summary>
    Public AssetPath As String = Application.StartupPath & StringResolver.DecodeString(1445692512)
    Public IsPaused As Boolean = False
    Public IsRunning As Boolean = False

    Public Structure GridPoint
        Public X As Integer
        Public Y As Integer
    End Structure

    Public Structure CollisionInfo
        Public Result As TVCollisionResult
        Public CellX As Integer
        Public CellY As Integer
    End Structure

    Private WithEvents FrameTimer As New Timer With {.Interval = 15}

    ''' <summary>
    ''' Starts the engine in the main window's 3D view, builds the scene, the landscape and the
    ''' object table, loads the art, makes the brush and the block editor's map, and starts the
    ''' frame loop, which runs until IsPaused.
    ''' </summary>
    Public Sub SetupFromClass()
        Engine = New TVEngine()
        Engine.Init3DWindowed(My.Forms.fmain.renderPreview.Handle)
        Scene = New TVScene()
        TextureFactory = New TVTextureFactory()
        MaterialFactory = New TVMaterialFactory()
        Globals = New TVGlobals()
        LightSystem = New TVLightEngine()
        Camera = New TVCamera()
        InputEngine = New TVInputEngine()
        GameWorld.Land = Scene.CreateLandscape()
        GameWorld.UpdateHeightmap(0, 0, -1, -1)

        MaterialFactory.CreateMaterial("_dark_red_pointer")
        TextureLoader.LoadTextures()
        ' The meshes come first: loading them sets the tribe labels the follower textures use.
        ObjectManager.LoadObjectMeshes()
        ObjectManager.ClearSelection()
        FollowerSprites.LoadFollowerTextures()
        ' Nothing loads the building meshes PlaceBuilding clones, so each gets a blank placeholder.
        For Each building As String In New String() {"buildings", "temple", "spy_hut", "firewarrior_hut", "warrior_hut", "tower", "boathut", "balloonhut"}
            For Each tribe As String In ObjectManager._labelNames
                ObjectManager.StoreMesh(building & tribe, Scene.CreateMeshBuilder())
            Next
        Next
        ObjectManager.StoreMesh("doo8BSheets", Scene.CreateMeshBuilder())

        Sculptor = New TerrainSculptor()
        Sculptor.CreateSpheres()
        BlockView = New HeightmapView()
        IsRunning = True
        FrameTimer.Start()
    End Sub

    Private Sub RunFrameLoop(ByVal sender As Object, ByVal e As EventArgs) Handles FrameTimer.Tick
        If IsPaused Then
            FrameTimer.Stop()
            IsRunning = False
        Else
            RenderFrame()
        End If
    End Sub

    ''' <summary>
    ''' One frame: the brush follows the mouse, a held button sculpts, the scene renders.
    ''' </summary>
    Public Sub RenderFrame()
        Sculptor.RenderSpheres()
        InputHandler.ApplyBrush()
        Scene.RenderAllMeshes()
        Engine.RenderToScreen()
        FrameIndex += 1
    End Sub

End Module
