' Holds shared scene state: a host class that makes its own TVLightEngine, plus module-level
' atmosphere, mesh slots with X and Y offsets, an active mesh count and a clear colour.
Imports System.Math
Imports MTV3D65

Public NotInheritable Class LightEngineHost
    Private lightEngine As TVLightEngine

    Public Sub New()
        lightEngine = New TVLightEngine()
    End Sub

    Private lastAlpha As Integer

End Class

Module SceneState

    Public Atmosphere As TVAtmosphere
    Dim currentIndex() As Integer = New Integer(1) {}

    Public Structure MeshSlot
        Public Mesh As TVMesh
        Public OffsetX As Single
        Public OffsetY As Single
    End Structure

    Dim CollisionResults() As MeshSlot
    Dim collisioncount As Integer
    Public ActiveMeshCount As Integer
    Public ClearColor As TV_COLOR

End Module
