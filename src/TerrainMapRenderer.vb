' Turns GameWorld.HeightMap into 128×128 colour maps and mirrors half of the terrain onto the
' other half. RenderMapImages and RenderOverviewImage colour each height with the same rule: scale
' by 0.2, cap at 255, then draw brown land or a random blue for water. They put the bitmaps in
' picture boxes on the main form and the block editor. MapMode is shared state: it picks both the
' region RenderMapImages outlines and the axes MirrorTerrain copies across. MirrorTerrain
' overwrites half the heightmap, releases objects there and re-creates mirrored copies of kept
' scenery and followers. It then pushes the heights and calls RenderMapImages so the maps match.
Partial Public NotInheritable Class TerrainMapRenderer

    ''' <summary>
    ''' MirrorX copies across the first heightmap index (columns, mesh x), MirrorZ across the second
    ''' (rows, mesh z), and MirrorXZ runs the X pass and then the Z pass on its result.
    ''' </summary>
    Public Enum ToolMode
        MirrorX
        MirrorZ
        MirrorXZ
    End Enum

    Private previewImage As Bitmap
    Private mapImage As Bitmap
    ''' <summary>
    ''' Snapshot of the source half of the heightmap, reallocated for each mirror pass.
    ''' </summary>
    Private heightBuffer As Single(,)
    ''' <summary>
    ''' Indexes into GameWorld.Objects of live objects left on the source half during a pass. It
    ''' grows one slot at a time, keptCount is its length, and an entry becomes -1 once its copy is
    ''' made.
    ''' </summary>
    Private keptObjects As Integer()
    Private keptCount As Integer
    ''' <summary>
    ''' Selects both the outline RenderMapImages draws and the axes MirrorTerrain mirrors.
    ''' </summary>
    Public MapMode As ToolMode

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Rebuilds both 128×128 map bitmaps from GameWorld.HeightMap; previewImage also gets a red
    ''' outline of the region MirrorTerrain copies for the current MapMode.
    ''' </summary>
    Public Sub RenderMapImages()
        ' The bitmaps of the last call are disposed once the boxes show the new ones.
        Dim oldPreview As Bitmap = previewImage, oldMap As Bitmap = mapImage
        previewImage = New Bitmap(128, 128)
        mapImage = New Bitmap(128, 128)
        For column As Integer = 0 To 127
            Dim height As Single
            For row As Integer = 0 To 127
                ' The heightmap value is scaled by 0.2 and capped at 255. For example, 600 gives
                ' 120 and colour (74, 50, 33), and anything from 1275 up gives 255 and (158, 107,
                ' 71).
                height = CSng(GameWorld.HeightMap(column, row) * 0.2)
                If height > 255 Then
                    height = 255
                End If
                ' Scaled heights of 1 or less draw as water with a random blue; each bitmap calls
                ' RandomBetween separately, so their water pixels can differ.
                If height > 1 Then
                    ' CInt rounds each channel, and the 255 cap keeps every channel within the 0
                    ' to 255 range that Color.FromArgb accepts.
                    previewImage.SetPixel(column, row, Color.FromArgb(255, CInt(height * 0.62), CInt(height * 0.42), CInt(height / 3.6)))
                    mapImage.SetPixel(column, row, Color.FromArgb(255, CInt(height * 0.62), CInt(height * 0.42), CInt(height / 3.6)))
                Else
                    previewImage.SetPixel(column, row, Color.FromArgb(255, 135, 155, GameWorld.RandomBetween(156, 254)))
                    mapImage.SetPixel(column, row, Color.FromArgb(255, 135, 155, GameWorld.RandomBetween(156, 254)))
                End If
            Next
        Next
        ' mapImage is shown exactly as drawn; only previewImage gets the red outline below before
        ' it is shown.
        My.Forms.fmain.GetPictureBox1().Image = mapImage
        ' SetPixel takes (column, row), so x is the heightmap's first index. MirrorXZ boxes the
        ' top-left quarter, from 0 to 64 on both axes.
        Select Case MapMode
            Case ToolMode.MirrorXZ
                For index As Integer = 0 To 64
                    previewImage.SetPixel(index, 64, Color.FromArgb(255, 255, 0, 0))
                    previewImage.SetPixel(64, index, Color.FromArgb(255, 255, 0, 0))
                    previewImage.SetPixel(0, index, Color.FromArgb(255, 255, 0, 0))
                    previewImage.SetPixel(index, 0, Color.FromArgb(255, 255, 0, 0))
                Next
            ' Full-height lines at x 0 and 64, with short horizontal lines at y 0 and 124 for x 0
            ' to 64, frame the left half that MirrorTerrain copies.
            Case ToolMode.MirrorX
                For index As Integer = 0 To 127
                    previewImage.SetPixel(64, index, Color.FromArgb(255, 255, 0, 0))
                    previewImage.SetPixel(0, index, Color.FromArgb(255, 255, 0, 0))
                    If index < 65 Then
                        previewImage.SetPixel(index, 0, Color.FromArgb(255, 255, 0, 0))
                        previewImage.SetPixel(index, 124, Color.FromArgb(255, 255, 0, 0))
                    End If
                Next
            ' The same frame turned: full-width lines at y 0 and 64, with short vertical lines at
            ' x 0 and 124, frame the top half.
            Case ToolMode.MirrorZ
                For index As Integer = 0 To 127
                    previewImage.SetPixel(index, 64, Color.FromArgb(255, 255, 0, 0))
                    previewImage.SetPixel(index, 0, Color.FromArgb(255, 255, 0, 0))
                    If index < 65 Then
                        previewImage.SetPixel(0, index, Color.FromArgb(255, 255, 0, 0))
                        previewImage.SetPixel(124, index, Color.FromArgb(255, 255, 0, 0))
                    End If
                Next
        End Select
        My.Forms.fmain.GetPictureBox3().Image = previewImage
        If oldMap IsNot Nothing Then oldMap.Dispose()
        If oldPreview IsNot Nothing Then oldPreview.Dispose()
    End Sub

    ''' <summary>
    ''' Mirrors the terrain for MapMode. Each pass buffers the source half and writes it reversed
    ''' onto the other half. It then releases objects whose mesh lies past 2048 on that axis and
    ''' copies kept scenery and followers to mirrored cells. Any exception skips the final refresh
    ''' and goes to TextureLoader.ShowError.
    ''' </summary>
    Public Sub MirrorTerrain()
        Dim lastKept As Integer
        Try
            ' Reset so the kept list holds only objects gathered in this call.
            keptCount = 0
            keptObjects = Nothing
            Select Case MapMode
                Case ToolMode.MirrorX
                    ' Columns 0 to 63 are copied from a buffer onto 127 down to 64; the source half
                    ' keeps its values.
                    heightBuffer = New Single(64, 127) {}
                    For column As Integer = 0 To 64
                        For row As Integer = 0 To 127
                            heightBuffer(column, row) = GameWorld.HeightMap(column, row)
                        Next
                    Next
                    For column As Integer = 0 To 63
                        For row As Integer = 0 To 127
                            ' Column c lands on 127 - c, so column 0 goes to 127 and column 63 to
                            ' 64.
                            GameWorld.HeightMap(127 - column, row) = CShort(heightBuffer(column, row))
                        Next
                    Next
                    ' Objects whose mesh x exceeds 2048 lie on the half just overwritten, so they
                    ' are released; free slots are skipped.
                    For index As Integer = 0 To ObjectManager.LastObjectIndex
                        If Not GameWorld.Objects(index).IsFree Then
                            If GameWorld.Objects(index).Mesh.GetPosition().x > 2048 Then
                                ObjectManager.ReleaseObject(index)
                            Else
                                ' ReDim Preserve grows the array by one and keeps earlier entries;
                                ' on the first hit it creates the array from Nothing.
                                ReDim Preserve keptObjects(keptCount)
                                keptObjects(keptCount) = index
                                keptCount += 1
                            End If
                        End If
                    Next
                    ' When nothing is kept, lastKept is -1 and the copy loop does not run, so a
                    ' keptObjects that is still Nothing is never indexed.
                    lastKept = keptCount - 1
                    ' Only indexes gathered above are visited, so copies made here are not
                    ' mirrored again in the same pass.
                    For index As Integer = 0 To lastKept
                        If Not GameWorld.Objects(keptObjects(index)).IsFree Then
                            If keptObjects(index) <> -1 AndAlso GameWorld.Objects(keptObjects(index)).ObjectClass = ObjectManager.E_ObjectClass.OT_Scenery Then
                                ' The record holds cell * 16 + 8, so cell x goes to 255 minus it, e.g.
                                ' PosX 3112 (cell 194) gives 61.
                                ObjectManager.CreateObject(GameWorld.Objects(keptObjects(index)).ObjectClass, GameWorld.Objects(keptObjects(index)).ModelType, CInt(255.5F - GameWorld.Objects(keptObjects(index)).PosX / 16.0F), CInt(GameWorld.Objects(keptObjects(index)).PosZ / 16.0F - 0.5F), 0)
                                ' Setting -1 stops the follower test below from matching the same
                                ' entry, since AndAlso checks it before it is used to index
                                ' Objects. Kept objects of other classes stay in place and get no
                                ' copy.
                                keptObjects(index) = -1
                            End If
                            If keptObjects(index) <> -1 AndAlso GameWorld.Objects(keptObjects(index)).ObjectClass = ObjectManager.E_ObjectClass.OT_Followers Then
                                ' Followers mirror their tile, TileX, directly, without the /16 used
                                ' for scenery, and SpawnObject gives the copy the original's class,
                                ' type and owner.
                                ObjectManager.SpawnObject(GameWorld.Objects(keptObjects(index)), 256 - GameWorld.Objects(keptObjects(index)).TileX, GameWorld.Objects(keptObjects(index)).TileZ)
                                keptObjects(index) = -1
                            End If
                        End If
                    Next
                ' Repeats the MirrorX pass on rows: rows 0 to 63 go onto 127 down to 64, and mesh
                ' z decides which objects are released.
                Case ToolMode.MirrorZ
                    heightBuffer = New Single(127, 64) {}
                    For column As Integer = 0 To 127
                        For row As Integer = 0 To 64
                            heightBuffer(column, row) = GameWorld.HeightMap(column, row)
                        Next
                    Next
                    For column As Integer = 0 To 127
                        For row As Integer = 0 To 63
                            GameWorld.HeightMap(column, 127 - row) = CShort(heightBuffer(column, row))
                        Next
                    Next
                    For index As Integer = 0 To ObjectManager.LastObjectIndex
                        If Not GameWorld.Objects(index).IsFree Then
                            If GameWorld.Objects(index).Mesh.GetPosition().z > 2048 Then
                                ObjectManager.ReleaseObject(index)
                            Else
                                ReDim Preserve keptObjects(keptCount)
                                keptObjects(keptCount) = index
                                keptCount += 1
                            End If
                        End If
                    Next
                    lastKept = keptCount - 1
                    For index As Integer = 0 To lastKept
                        If Not GameWorld.Objects(keptObjects(index)).IsFree Then
                            If keptObjects(index) <> -1 AndAlso GameWorld.Objects(keptObjects(index)).ObjectClass = ObjectManager.E_ObjectClass.OT_Scenery Then
                                ' Here x keeps its cell and z is flipped; for example, PosX 3112
                                ' gives cell 194 and PosZ 3112 gives 61.
                                ObjectManager.CreateObject(GameWorld.Objects(keptObjects(index)).ObjectClass, GameWorld.Objects(keptObjects(index)).ModelType, CInt(GameWorld.Objects(keptObjects(index)).PosX / 16.0F - 0.5F), CInt(255.5F - GameWorld.Objects(keptObjects(index)).PosZ / 16.0F), 0)
                                keptObjects(index) = -1
                            End If
                            If keptObjects(index) <> -1 AndAlso GameWorld.Objects(keptObjects(index)).ObjectClass = ObjectManager.E_ObjectClass.OT_Followers Then
                                ' For example, TileZ 60 becomes 196, and TileX is unchanged.
                                ObjectManager.SpawnObject(GameWorld.Objects(keptObjects(index)), GameWorld.Objects(keptObjects(index)).TileX, 256 - GameWorld.Objects(keptObjects(index)).TileZ)
                                keptObjects(index) = -1
                            End If
                        End If
                    Next
                ' The X pass runs first, then the Z pass on its result, so the heights of the
                ' top-left quarter (rows and columns 0 to 63) end up in all four quarters.
                Case ToolMode.MirrorXZ
                    heightBuffer = New Single(64, 127) {}
                    For column As Integer = 0 To 64
                        For row As Integer = 0 To 127
                            heightBuffer(column, row) = GameWorld.HeightMap(column, row)
                        Next
                    Next
                    For column As Integer = 0 To 63
                        For row As Integer = 0 To 127
                            GameWorld.HeightMap(127 - column, row) = CShort(heightBuffer(column, row))
                        Next
                    Next
                    For index As Integer = 0 To ObjectManager.LastObjectIndex
                        If Not GameWorld.Objects(index).IsFree Then
                            If GameWorld.Objects(index).Mesh.GetPosition().x > 2048 Then
                                ObjectManager.ReleaseObject(index)
                            Else
                                ReDim Preserve keptObjects(keptCount)
                                keptObjects(keptCount) = index
                                keptCount += 1
                            End If
                        End If
                    Next
                    lastKept = keptCount - 1
                    For index As Integer = 0 To lastKept
                        If Not GameWorld.Objects(keptObjects(index)).IsFree Then
                            If keptObjects(index) <> -1 AndAlso GameWorld.Objects(keptObjects(index)).ObjectClass = ObjectManager.E_ObjectClass.OT_Scenery Then
                                ObjectManager.CreateObject(GameWorld.Objects(keptObjects(index)).ObjectClass, GameWorld.Objects(keptObjects(index)).ModelType, CInt(255.5F - GameWorld.Objects(keptObjects(index)).PosX / 16.0F), CInt(GameWorld.Objects(keptObjects(index)).PosZ / 16.0F - 0.5F), 0)
                                keptObjects(index) = -1
                            End If
                            If keptObjects(index) <> -1 AndAlso GameWorld.Objects(keptObjects(index)).ObjectClass = ObjectManager.E_ObjectClass.OT_Followers Then
                                ObjectManager.SpawnObject(GameWorld.Objects(keptObjects(index)), 256 - GameWorld.Objects(keptObjects(index)).TileX, GameWorld.Objects(keptObjects(index)).TileZ)
                                keptObjects(index) = -1
                            End If
                        End If
                    Next
                    ' The list is cleared between passes, so the Z pass builds its own list from
                    ' the object table as the X pass left it.
                    keptCount = 0
                    keptObjects = Nothing
                    heightBuffer = New Single(127, 64) {}
                    For column As Integer = 0 To 127
                        For row As Integer = 0 To 64
                            heightBuffer(column, row) = GameWorld.HeightMap(column, row)
                        Next
                    Next
                    For column As Integer = 0 To 127
                        For row As Integer = 0 To 63
                            GameWorld.HeightMap(column, 127 - row) = CShort(heightBuffer(column, row))
                        Next
                    Next
                    ' Objects are now judged by mesh z, including those the X pass kept on the
                    ' left half.
                    For index As Integer = 0 To ObjectManager.LastObjectIndex
                        If Not GameWorld.Objects(index).IsFree Then
                            If GameWorld.Objects(index).Mesh.GetPosition().z > 2048 Then
                                ObjectManager.ReleaseObject(index)
                            Else
                                ReDim Preserve keptObjects(keptCount)
                                keptObjects(keptCount) = index
                                keptCount += 1
                            End If
                        End If
                    Next
                    lastKept = keptCount - 1
                    For index As Integer = 0 To lastKept
                        If Not GameWorld.Objects(keptObjects(index)).IsFree Then
                            If keptObjects(index) <> -1 AndAlso GameWorld.Objects(keptObjects(index)).ObjectClass = ObjectManager.E_ObjectClass.OT_Scenery Then
                                ObjectManager.CreateObject(GameWorld.Objects(keptObjects(index)).ObjectClass, GameWorld.Objects(keptObjects(index)).ModelType, CInt(GameWorld.Objects(keptObjects(index)).PosX / 16.0F - 0.5F), CInt(255.5F - GameWorld.Objects(keptObjects(index)).PosZ / 16.0F), 0)
                                keptObjects(index) = -1
                            End If
                            If keptObjects(index) <> -1 AndAlso GameWorld.Objects(keptObjects(index)).ObjectClass = ObjectManager.E_ObjectClass.OT_Followers Then
                                ObjectManager.SpawnObject(GameWorld.Objects(keptObjects(index)), GameWorld.Objects(keptObjects(index)).TileX, 256 - GameWorld.Objects(keptObjects(index)).TileZ)
                                keptObjects(index) = -1
                            End If
                        End If
                    Next
            End Select
            ' These run only when no exception occurred. The new heights are pushed, both map
            ' images are redrawn for MapMode, and the landscape is refreshed, using the same
            ' arguments SetupFromClass passes to UpdateHeightmap.
            GameWorld.UpdateHeightmap(0, 0, -1, -1)
            RenderMapImages()
            GameWorld.RefreshLandscape(0, 0, -1, -1)
        Catch ex As Exception
            ' ShowError gets a decoded message string and the exception; any steps of the pass not
            ' yet reached are skipped.
            TextureLoader.ShowError(StringResolver.DecodeString(1445703455), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Draws one 128×128 map into the block editor's map box. It uses the same colouring as
    ''' RenderMapImages but no outline, and its axes are swapped: pixel (x, y) shows HeightMap(y,
    ''' x).
    ''' </summary>
    Public Sub RenderOverviewImage()
        Dim heights(127, 127) As Integer
        Dim overview As New Bitmap(128, 128)
        Dim shade As Integer
        For row As Integer = 0 To 127
            For column As Integer = 0 To 127
                ' Reading HeightMap(row, column) into heights(column, row) and drawing at (column,
                ' row) transposes this map relative to RenderMapImages.
                heights(column, row) = GameWorld.HeightMap(row, column)
                ' CInt rounds the scaled value. HeightMap 5 gives shade 1 and draws as land here,
                ' while RenderMapImages draws the same height, 1.0, as water. HeightMap 2 gives
                ' 0.4, which rounds to 0, so it is water in both.
                shade = CInt(heights(column, row) * 0.2)
                If shade > 255 Then
                    shade = 255
                End If
                ' The cut-off here is a scaled height above 0, not above 1, and the upper
                ' RandomBetween argument is 255 rather than 254.
                If shade > 0 Then
                    overview.SetPixel(column, row, Color.FromArgb(255, CInt(shade * 0.62), CInt(shade * 0.42), CInt(shade / 3.6)))
                Else
                    overview.SetPixel(column, row, Color.FromArgb(255, 135, 155, GameWorld.RandomBetween(156, 255)))
                End If
            Next
        Next
        My.Forms.BlockEditorForm.GetMapPictureBox().Image = overview
    End Sub

    ''' <summary>
    ''' Rnd returns a value in [0, 1), so for a positive range the result lies in [baseValue,
    ''' baseValue + range); for example, 10 and 4 give at least 10 and less than 14.
    ''' </summary>
    Public Function RandomOffset(ByVal baseValue As Single, ByVal range As Single) As Single
        Return baseValue + range * Rnd()
    End Function

End Class
