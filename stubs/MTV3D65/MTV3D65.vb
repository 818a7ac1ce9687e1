' Stand-in for the TrueVision3D 6.5 engine (namespace MTV3D65), a renderer that cannot be had
' here. It holds only the types and members the editor calls and draws nothing. It keeps the small
' state the editor leans on: mesh transforms and names, name-to-id tables for textures and
' materials, frame timing, and a landscape of one height per 32-unit cell that picking and
' collision read.
Imports System.Windows.Forms

Namespace MTV3D65

    Public Enum CONST_TV_COLORKEY As Integer
        TV_COLORKEY_NO = 0
        TV_COLORKEY_BLACK = 1
    End Enum

    Public Enum CONST_TV_LIGHTINGMODE
        TV_LIGHTING_NONE = 0
        TV_LIGHTING_NORMAL = 1
    End Enum

    Public Enum CONST_TV_CULLING
        TV_DOUBLESIDED = 0
        TV_BACK_CULL = 1
    End Enum

    Public Enum CONST_TV_BLENDINGMODE
        TV_BLEND_NO = 0
        TV_BLEND_ALPHA = 1
    End Enum

    Public Structure TV_3DVECTOR
        Public x As Single
        Public y As Single
        Public z As Single
    End Structure

    Public Structure TV_2DVECTOR
        Public x As Single
        Public y As Single
    End Structure

    Public Structure TV_COLLISIONRESULT
        Public bHasCollided As Boolean
    End Structure

    Public Structure TV_COLOR
        Public r As Single
        Public g As Single
        Public b As Single
        Public a As Single
    End Structure

    ''' <summary>
    ''' Name-to-id tables shared by the factories and TVGlobals, as the engine keeps them.
    ''' </summary>
    Friend Module Tables
        Friend Textures As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        Friend Materials As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        Friend Engine As TVEngine
        Friend Land As TVLandscape

        Friend Function Lookup(ByVal table As Dictionary(Of String, Integer), ByVal name As String) As Integer
            Dim id As Integer
            If name IsNot Nothing AndAlso table.TryGetValue(name, id) Then Return id
            Return -1
        End Function

        Friend Function Add(ByVal table As Dictionary(Of String, Integer), ByVal name As String) As Integer
            Dim id As Integer = table.Count + 1
            table(name) = id
            Return id
        End Function
    End Module

    Public Class TVEngine
        Private window As IntPtr
        Private watch As Stopwatch = Stopwatch.StartNew()
        Private lastFrame As Double
        Private elapsed As Single

        Public Sub New()
            Tables.Engine = Me
        End Sub

        Public Sub Init3DWindowed(ByVal hWnd As IntPtr)
            window = hWnd
        End Sub

        ''' <summary>The client size of the render window, or 0 x 0 before Init3DWindowed.</summary>
        Friend Function WindowSize() As System.Drawing.Size
            Dim view As Control = Control.FromHandle(window)
            If view Is Nothing Then Return System.Drawing.Size.Empty
            Return view.ClientSize
        End Function

        Public Sub ResizeDevice()
        End Sub

        ''' <summary>Ends a frame: the time since the previous one becomes AccurateTimeElapsed.</summary>
        Public Sub RenderToScreen()
            Dim now As Double = watch.Elapsed.TotalMilliseconds
            elapsed = CSng(now - lastFrame)
            lastFrame = now
        End Sub

        ''' <summary>Milliseconds between the last two frames.</summary>
        Public Function AccurateTimeElapsed() As Single
            Return elapsed
        End Function
    End Class

    Public Class TVScene
        Public Function CreateMeshBuilder(Optional ByVal name As String = "") As TVMesh
            Dim mesh As New TVMesh
            mesh.SetMeshName(name)
            Return mesh
        End Function

        Public Function CreateBillboard(ByVal texture As Integer, ByVal x As Single, ByVal y As Single, ByVal z As Single, ByVal width As Single, ByVal height As Single, Optional ByVal name As String = "") As TVMesh
            Dim mesh As TVMesh = CreateMeshBuilder(name)
            mesh.SetTexture(texture)
            mesh.SetPosition(x, y, z)
            Return mesh
        End Function

        Public Function CreateLandscape(Optional ByVal name As String = "") As TVLandscape
            Tables.Land = New TVLandscape
            Return Tables.Land
        End Function

        Public Sub RenderAllMeshes()
        End Sub

        ''' <summary>
        ''' Looks straight down on the whole land: the window point, scaled to the land, hits the
        ''' landscape under it. Points outside the land hit nothing.
        ''' </summary>
        Public Function MousePick(ByVal x As Integer, ByVal y As Integer, Optional ByVal flags As Integer = 0) As TVCollisionResult
            Dim size As System.Drawing.Size = Tables.Engine.WindowSize()
            If Tables.Land Is Nothing OrElse size.Width <= 0 OrElse size.Height <= 0 Then Return New TVCollisionResult(False, Nothing)
            Dim impact As TV_3DVECTOR
            impact.x = CSng(x) / size.Width * Tables.Land.GetLandRealWidth()
            impact.z = CSng(y) / size.Height * Tables.Land.GetLandRealWidth()
            If Not Tables.Land.Contains(impact.x, impact.z) Then Return New TVCollisionResult(False, Nothing)
            impact.y = Tables.Land.GetHeight(impact.x, impact.z)
            Return New TVCollisionResult(True, impact)
        End Function

        ''' <summary>Tests the segment against the landscape: it collides where it crosses the ground.</summary>
        Public Function AdvancedCollision(ByVal startPoint As TV_3DVECTOR, ByVal endPoint As TV_3DVECTOR, ByRef result As TV_COLLISIONRESULT, Optional ByVal objectType As Integer = 0, Optional ByVal testType As Integer = 0, Optional ByVal quality As Integer = 0) As Boolean
            result.bHasCollided = False
            If Tables.Land IsNot Nothing Then
                Dim previous As Single = Single.NaN
                For i As Integer = 0 To 64
                    Dim t As Single = i / 64.0F
                    Dim px As Single = startPoint.x + (endPoint.x - startPoint.x) * t
                    Dim py As Single = startPoint.y + (endPoint.y - startPoint.y) * t
                    Dim pz As Single = startPoint.z + (endPoint.z - startPoint.z) * t
                    If Tables.Land.Contains(px, pz) Then
                        Dim above As Single = py - Tables.Land.GetHeight(px, pz)
                        If above = 0 OrElse (Not Single.IsNaN(previous) AndAlso Math.Sign(above) <> Math.Sign(previous)) Then
                            result.bHasCollided = True
                            Exit For
                        End If
                        previous = above
                    End If
                Next
            End If
            Return result.bHasCollided
        End Function
    End Class

    Public Class TVCollisionResult
        Private hit As Boolean
        Private impact As TV_3DVECTOR

        Friend Sub New(ByVal collided As Boolean, ByVal point As TV_3DVECTOR)
            hit = collided
            impact = point
        End Sub

        Public Function IsCollision() As Boolean
            Return hit
        End Function

        Public Function GetCollisionImpact() As TV_3DVECTOR
            Return impact
        End Function
    End Class

    Public Class TVMesh
        Private position As TV_3DVECTOR
        Private rotation As TV_3DVECTOR
        Private scale As TV_3DVECTOR
        Private name As String = ""
        Private texture As Integer = -1
        Private material As Integer = -1
        Private enabled As Boolean = True

        Public Function Duplicate() As TVMesh
            Return DirectCast(MemberwiseClone(), TVMesh)
        End Function

        ''' <summary>
        ''' This stub only reports whether the file exists and builds no geometry from it, unlike
        ''' TrueVision3D, which loads the mesh from the DirectX .x file.
        ''' </summary>
        Public Function LoadXFile(ByVal fileName As String) As Boolean
            Return IO.File.Exists(fileName)
        End Function

        Public Sub SetPosition(ByVal x As Single, ByVal y As Single, ByVal z As Single)
            position.x = x : position.y = y : position.z = z
        End Sub

        Public Function GetPosition() As TV_3DVECTOR
            Return position
        End Function

        Public Sub SetRotation(ByVal x As Single, ByVal y As Single, ByVal z As Single)
            rotation.x = x : rotation.y = y : rotation.z = z
        End Sub

        Public Sub SetScale(ByVal x As Single, ByVal y As Single, ByVal z As Single)
            scale.x = x : scale.y = y : scale.z = z
        End Sub

        Public Sub SetMeshName(ByVal value As String)
            name = value
        End Sub

        Public Sub SetTexture(ByVal id As Integer)
            texture = id
        End Sub

        Public Sub SetMaterial(ByVal id As Integer)
            material = id
        End Sub

        Public Sub Enable(ByVal value As Boolean)
            enabled = value
        End Sub

        Public Function IsEnabled() As Boolean
            Return enabled
        End Function

        ''' <summary>
        ''' Destroy here only disables the mesh, so the object stays usable and IsEnabled then
        ''' returns False; the real engine removes the mesh from the scene.
        ''' </summary>
        Public Sub Destroy()
            enabled = False
        End Sub

        Public Sub SetShadowCast(ByVal enable As Boolean, ByVal dynamic As Boolean)
        End Sub

        Public Sub SetBlendingMode(ByVal mode As CONST_TV_BLENDINGMODE)
        End Sub

        Public Sub SetLightingMode(ByVal mode As CONST_TV_LIGHTINGMODE)
        End Sub

        Public Sub SetCullMode(ByVal mode As CONST_TV_CULLING)
        End Sub

        Public Sub ComputeNormals()
        End Sub

        Public Sub ComputeBoundings()
        End Sub

        Public Sub ComputeOctree()
        End Sub

        ''' <summary>
        ''' The empty body leaves the mesh without geometry, unlike the real engine, which builds
        ''' the sphere from the given radius, slices and stacks.
        ''' </summary>
        Public Sub CreateSphere(ByVal radius As Single, ByVal slices As Integer, ByVal stacks As Integer)
        End Sub

        Public Sub SetCollisionEnable(ByVal value As Boolean)
        End Sub

        Public Sub ShowBoundingBox(ByVal value As Boolean)
        End Sub

        Public Sub Render()
        End Sub
    End Class

    Public Class TVActor
        Public Function Duplicate(ByVal newName As String) As TVActor
            Return DirectCast(MemberwiseClone(), TVActor)
        End Function
    End Class

    Public Class TVTextureFactory
        ''' <summary>Registers the texture under its name (the file name when none is given); no file has to exist.</summary>
        Public Function LoadTexture(ByVal fileName As String, Optional ByVal name As String = "", Optional ByVal width As Integer = -1, Optional ByVal height As Integer = -1, Optional ByVal colorKey As CONST_TV_COLORKEY = CONST_TV_COLORKEY.TV_COLORKEY_NO) As Integer
            If name = "" Then name = fileName
            Return Tables.Add(Tables.Textures, name)
        End Function
    End Class

    Public Class TVMaterialFactory
        Public Function CreateMaterial(ByVal name As String) As Integer
            Return Tables.Add(Tables.Materials, name)
        End Function

        Public Function GetMaterialByName(ByVal name As String) As Integer
            Return Tables.Lookup(Tables.Materials, name)
        End Function
    End Class

    Public Class TVGlobals
        Public Function GetTex(ByVal name As String) As Integer
            Return Tables.Lookup(Tables.Textures, name)
        End Function

        Public Function GetMat(ByVal name As String) As Integer
            Return Tables.Lookup(Tables.Materials, name)
        End Function
    End Class

    Public Class TVLightEngine
        Private lights As New List(Of String)

        ''' <summary>
        ''' Only the name is kept here and position, colour and radius are ignored, so no light
        ''' exists to affect anything, unlike the real light engine. The id returned is the light's
        ''' 1-based place in the list.
        ''' </summary>
        Public Function CreatePointLight(ByVal position As TV_3DVECTOR, ByVal r As Single, ByVal g As Single, ByVal b As Single, ByVal radius As Single, Optional ByVal name As String = "") As Integer
            lights.Add(name)
            Return lights.Count
        End Function
    End Class

    ''' <summary>
    ''' A 4096 x 4096 land of 128 x 128 cells, 32 units each, one height per cell corner at
    ''' (cell * 32); heights between corners are interpolated.
    ''' </summary>
    Public Class TVLandscape
        Private Const CellSize As Single = 32
        Private heights(127, 127) As Single

        Public Function GetLandRealWidth() As Single
            Return CellSize * 128
        End Function

        Friend Function Contains(ByVal x As Single, ByVal z As Single) As Boolean
            Return x >= 0 AndAlso z >= 0 AndAlso x < GetLandRealWidth() AndAlso z < GetLandRealWidth()
        End Function

        Private Shared Function Cell(ByVal value As Single) As Integer
            Return Math.Max(0, Math.Min(127, CInt(Math.Floor(value / CellSize))))
        End Function

        Public Sub SetHeight(ByVal x As Single, ByVal z As Single, ByVal height As Single)
            heights(Cell(x + CellSize / 2), Cell(z + CellSize / 2)) = height
        End Sub

        Public Function GetHeight(ByVal x As Single, ByVal z As Single) As Single
            Dim cx As Integer = Cell(x), cz As Integer = Cell(z)
            Dim nx As Integer = Math.Min(127, cx + 1), nz As Integer = Math.Min(127, cz + 1)
            Dim fx As Single = Math.Max(0, Math.Min(1, x / CellSize - cx))
            Dim fz As Single = Math.Max(0, Math.Min(1, z / CellSize - cz))
            Dim near As Single = heights(cx, cz) + (heights(nx, cz) - heights(cx, cz)) * fx
            Dim far As Single = heights(cx, nz) + (heights(nx, nz) - heights(cx, nz)) * fx
            Return near + (far - near) * fz
        End Function

        Public Sub FlushHeightChanges()
        End Sub
    End Class

    Public Class TVCamera
    End Class

    Public Class TVInputEngine
    End Class

    Public Class TVAtmosphere
    End Class

    Public Class TVMathLibrary
    End Class

    Public Class TVScreen2DImmediate
    End Class

    Public Class TVScreen2DText
    End Class

End Namespace
