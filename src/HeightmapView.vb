''' <summary>
''' Holds the heightmap being edited and one copied block, Mit, that can be flipped, transposed and
''' pasted before ApplyToMap writes the map back.
''' </summary>
Public NotInheritable Class HeightmapView
    Private Mit(,) As Integer
    ''' <summary>
    ''' Upper bounds of 127 give 128 cells per side.
    ''' </summary>
    Private Map(127, 127) As Short  'Map

    Private mapBitmap As System.Drawing.Bitmap = New System.Drawing.Bitmap(128, 128)
    ''' <summary>
    ''' 0 while Mit has the layout it was copied in; 1 after Rotate has swapped its dimensions.
    ''' </summary>
    Private TileSetFlip As Integer


    Sub New()

    End Sub

    Sub ReloadHeights()
        Map = GameWorld.HeightMap
    End Sub

    ''' <summary>
    ''' Heights map to colour as f = height * 0.2, capped at 255, so height 1000 gives f = 200 and
    ''' roughly RGB (124, 84, 56). Heights of 0 or less draw as water with a random blue, so water
    ''' changes on every redraw.
    ''' </summary>
    Sub RenderWithSelection(ByVal x As Integer, ByVal y As Integer, ByVal ox As Integer, ByVal oy As Integer)
        Dim f As Single
        Dim px As Integer
        Dim py As Integer
        For px = 0 To 127
            For py = 0 To 127
                f = Map(px, py) * 0.2
                If f > 255 Then f = 255
                If f > 0 Then
                    mapBitmap.SetPixel(px, py, System.Drawing.Color.FromArgb(255, f * 0.62, f * 0.42, f / 3.6))
                Else
                    mapBitmap.SetPixel(px, py, System.Drawing.Color.FromArgb(255, 135, 155, GameWorld.RandomBetween(156, 255)))
                End If
            Next
        Next
        ' The outline is skipped when x or ox is 0, so callers pass all zeros for a plain redraw.
        ' Corners are inclusive and need x <= ox and y <= oy, within 0 to 127.
        If (x <> 0) And (ox <> 0) Then
            For px = x To ox
                For py = y To oy
                    mapBitmap.SetPixel(px, y, System.Drawing.Color.FromArgb(255, 255, 0, 0))
                    mapBitmap.SetPixel(x, py, System.Drawing.Color.FromArgb(255, 255, 0, 0))
                    mapBitmap.SetPixel(px, oy, System.Drawing.Color.FromArgb(255, 255, 0, 0))
                    mapBitmap.SetPixel(ox, py, System.Drawing.Color.FromArgb(255, 255, 0, 0))
                Next
            Next
        End If
        My.Forms.BlockEditorForm.MapPicture.Image = mapBitmap
    End Sub

    'Reading a Box of Tiles
    'Variables stored internally
    Sub CopySelection(ByVal x As Integer, ByVal y As Integer, ByVal ox As Integer, ByVal oy As Integer)
        ' Corners are inclusive: x = 10 and ox = 19 give 10 columns, upper bound 9.
        ReDim Mit((ox - x), (oy - y))
        Dim sf As System.Drawing.Bitmap = New System.Drawing.Bitmap((ox - x) + 1, (oy - y) + 1)
        TileSetFlip = 0
        Dim f As Integer
        Dim px As Integer 'pixel left right coordinates
        Dim py As Integer 'pixel up down coordinates
        For px = 0 To (ox - x)
            For py = 0 To (oy - y)
                Mit(px, py) = Map(x + px, y + py)
                'Factor according to the Height
                f = Mit(px, py) * 0.2
                If f > 255 Then f = 255
                If f > 0 Then
                    sf.SetPixel(px, py, System.Drawing.Color.FromArgb(255, f * 0.62, f * 0.42, f / 3.6)) 'Land
                Else
                    sf.SetPixel(px, py, System.Drawing.Color.FromArgb(255, 135, 155, GameWorld.RandomBetween(156, 255)))
                End If
            Next
        Next
        My.Forms.BlockEditorForm.SelectionPicture.Image = sf
    End Sub

    Sub ClearSelection(ByVal x As Integer, ByVal y As Integer, ByVal ox As Integer, ByVal oy As Integer)
        Dim px As Integer 'pixel left right coordinates
        Dim py As Integer 'pixel up down coordinates
        For px = 0 To (ox - x)
            For py = 0 To (oy - y)
                ' Cleared cells have height 0 and draw as water.
                Map(x + px, y + py) = 0
            Next
        Next

        RenderWithSelection(0, 0, 0, 0)
    End Sub

    ''' <summary>
    ''' Mirrors the block top to bottom as it stands: output row py takes row selHeight - py, where
    ''' selWidth and selHeight are Mit's own upper bounds, so a rotated block flips too.
    ''' </summary>
    Sub FlipColumns()
        Dim selWidth As Integer = Mit.GetUpperBound(0), selHeight As Integer = Mit.GetUpperBound(1)
        Dim result(selWidth, selHeight) As Integer
        Dim sf As System.Drawing.Bitmap = New System.Drawing.Bitmap(selWidth + 1, selHeight + 1)
        Dim f As Integer
        Dim px As Integer 'pixel left right coordinates
        Dim py As Integer 'pixel up down coordinates
        For px = 0 To selWidth
            For py = 0 To selHeight
                result(px, py) = Mit(px, selHeight - py)
                f = result(px, py) * 0.2

                If f > 255 Then f = 255
                If f > 0 Then
                    sf.SetPixel(px, py, System.Drawing.Color.FromArgb(255, f * 0.62, f * 0.42, f / 3.6))
                Else
                    sf.SetPixel(px, py, System.Drawing.Color.FromArgb(255, 135, 155, GameWorld.RandomBetween(156, 255)))
                End If

            Next
        Next
        ' Mit is replaced only after the loop, because flipping in place would overwrite cells
        ' before they are read.
        Mit = result
        My.Forms.BlockEditorForm.SelectionPicture.Image = sf

    End Sub


    ''' <summary>
    ''' Mirrors the block left to right as it stands: output column px takes column selWidth - px,
    ''' where selWidth and selHeight are Mit's own upper bounds, as in FlipColumns.
    ''' </summary>
    Sub FlipRows()
        Dim selWidth As Integer = Mit.GetUpperBound(0), selHeight As Integer = Mit.GetUpperBound(1)

        Dim result(selWidth, selHeight) As Integer
        Dim sf As System.Drawing.Bitmap = New System.Drawing.Bitmap(selWidth + 1, selHeight + 1)
        Dim f As Integer
        Dim px As Integer 'pixel left right coordinates
        Dim py As Integer 'pixel up down coordinates
        For px = 0 To selWidth
            For py = 0 To selHeight
                result(px, py) = Mit(selWidth - px, py)
                f = result(px, py) * 0.2

                If f > 255 Then f = 255
                If f > 0 Then
                    sf.SetPixel(px, py, System.Drawing.Color.FromArgb(255, f * 0.62, f * 0.42, f / 3.6))
                Else
                    sf.SetPixel(px, py, System.Drawing.Color.FromArgb(255, 135, 155, GameWorld.RandomBetween(156, 255)))
                End If

            Next
        Next
        Mit = result
        My.Forms.BlockEditorForm.SelectionPicture.Image = sf

    End Sub

    'flip the image
    Sub Rotate()
        ' Swaps the block's axes, so two calls restore the original layout. selWidth and selHeight
        ' are the copied block's upper bounds, read from Mit in the layout TileSetFlip records.
        Dim selWidth As Integer = Mit.GetUpperBound(TileSetFlip), selHeight As Integer = Mit.GetUpperBound(1 - TileSetFlip)
        Dim result(,) As Integer
        Dim sf As System.Drawing.Bitmap
        Dim f As Integer
        Dim px As Integer 'pixel left right coordinates
        Dim py As Integer 'pixel up down coordinates
        If (TileSetFlip = 0) Then
            ReDim result(selHeight, selWidth) 'from 0 to "oy - y"
            sf = New System.Drawing.Bitmap(selHeight + 1, selWidth + 1)
            TileSetFlip = 1

            For px = 0 To selWidth
                For py = 0 To selHeight
                    result(py, px) = Mit(px, py)
                    f = result(py, px) * 0.2
                    If f > 255 Then f = 255
                    If f > 0 Then
                        sf.SetPixel(py, px, System.Drawing.Color.FromArgb(255, f * 0.62, f * 0.42, f / 3.6))
                    Else
                        sf.SetPixel(py, px, System.Drawing.Color.FromArgb(255, 135, 155, GameWorld.RandomBetween(156, 255)))
                    End If
                Next
            Next
        Else
            result = New Integer(selWidth, selHeight) {}
            sf = New System.Drawing.Bitmap(selWidth + 1, selHeight + 1)
            TileSetFlip = 0
            For py = 0 To selHeight
                For px = 0 To selWidth
                    ' Here Mit is (selHeight+1) by (selWidth+1), so reading Mit(py, px) transposes
                    ' it back.
                    result(px, py) = Mit(py, px)
                    f = result(px, py) * 0.2

                    If f > 255 Then f = 255
                    If f > 0 Then
                        sf.SetPixel(px, py, System.Drawing.Color.FromArgb(255, f * 0.62, f * 0.42, f / 3.6))
                    Else
                        sf.SetPixel(px, py, System.Drawing.Color.FromArgb(255, 135, 155, GameWorld.RandomBetween(156, 255)))
                    End If

                Next
            Next
        End If
        Mit = result
        My.Forms.BlockEditorForm.SelectionPicture.Image = sf
    End Sub

    ''' <summary>
    ''' Draws the current block into any picture box, using a new bitmap on each call.
    ''' </summary>
    Sub DrawTo(ByVal pb As System.Windows.Forms.PictureBox)
        Dim selWidth As Integer = Mit.GetUpperBound(0), selHeight As Integer = Mit.GetUpperBound(1)
        Dim px As Integer 'pixel left right coordinates
        Dim py As Integer 'pixel up down coordinates
        Dim f As Integer
        Dim bmp As New System.Drawing.Bitmap(selWidth + 1, selHeight + 1)
        For px = 0 To selWidth
            For py = 0 To selHeight
                f = Mit(px, py) * 0.2
                If f > 255 Then f = 255
                If f > 0 Then
                    bmp.SetPixel(px, py, System.Drawing.Color.FromArgb(255, f * 0.62, f * 0.42, f / 3.6))
                Else
                    bmp.SetPixel(px, py, System.Drawing.Color.FromArgb(255, 135, 155, GameWorld.RandomBetween(156, 255)))
                End If
            Next
        Next
        pb.Image = bmp
    End Sub
    Sub PasteAt(ByVal px As Integer, ByVal py As Integer) 'Tile to Map

        Dim ix As Integer
        Dim iy As Integer
        ' Uses Mit's own lengths, so a transposed block pastes with its swapped size. The block
        ' must fit inside the 128 by 128 map from (px, py), or an IndexOutOfRangeException is
        ' raised.
        For ix = 0 To (Mit.GetLength(0) - 1)
            For iy = 0 To (Mit.GetLength(1) - 1)
                Map(px + ix, py + iy) = Mit(ix, iy)
            Next
        Next
        RenderWithSelection(0, 0, 0, 0)
    End Sub

    Sub ApplyToMap()
        ' Heights are stored before the refreshes so both refresh calls see the edited map.
        GameWorld.HeightMap = Map
        GameWorld.UpdateHeightmap(0, 0, -1, -1)
        GameWorld.RefreshLandscape(0, 0, -1, -1) 'put texture on terrain
    End Sub


End Class
