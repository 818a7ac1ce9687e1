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
    Public SharedState As HeightmapView
    Public FrameIndex As Integer
    Public LastFrame As Integer
    Public DialogState As TerrainSculptor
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

End Module
