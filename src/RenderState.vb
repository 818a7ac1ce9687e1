''' <summary>
''' Shared 2D immediate-drawing and text screen objects, plus a public readiness flag, for the whole
''' project.
''' </summary>
Module RenderState

    Public ImmediateScreen As MTV3D65.TVScreen2DImmediate
    Public TextScreen As MTV3D65.TVScreen2DText
    Public IsReady As Boolean
    Private TIME As Double
    Private PopToPick As MTV3D65.TV_3DVECTOR

End Module
