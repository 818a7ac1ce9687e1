''' <summary>
''' The block editor: shows the height map of EngineContext.BlockView and the block copied from it.
''' A left drag on the map outlines and copies a block, a right click pastes it with its top-left
''' corner there, and the buttons clear the outlined cells, flip or rotate the block, or apply the
''' map to the level.
''' </summary>
Public Class BlockEditorForm
    ''' <summary>
    ''' The cell where the drag started, and the corners of the dragged rectangle, in map cells.
    ''' </summary>
    Private startX, startY As Integer
    Private selX, selY, selOX, selOY As Integer

    Public Function GetMapPictureBox() As PictureBox
        Return MapPicture
    End Function

    ''' <summary>
    ''' Scales a position on a picture box of the given size to a cell of the 128 x 128 map.
    ''' </summary>
    Private Function ToCell(ByVal position As Integer, ByVal size As Integer) As Integer
        Return Math.Min(Math.Max(position * 128 \ size, 0), 127)
    End Function

    ''' <summary>
    ''' Puts the corners between the drag's start cell and the mouse's cell, top-left first.
    ''' </summary>
    Private Sub SetSelection(ByVal e As MouseEventArgs)
        Dim x As Integer = ToCell(e.X, MapPicture.Width)
        Dim y As Integer = ToCell(e.Y, MapPicture.Height)
        selX = Math.Min(startX, x)
        selY = Math.Min(startY, y)
        selOX = Math.Max(startX, x)
        selOY = Math.Max(startY, y)
        EngineContext.BlockView.RenderWithSelection(selX, selY, selOX, selOY)
    End Sub

    Private Sub PressMap(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MapPicture.MouseDown
        If e.Button = MouseButtons.Left Then
            startX = ToCell(e.X, MapPicture.Width)
            startY = ToCell(e.Y, MapPicture.Height)
        ElseIf e.Button = MouseButtons.Right Then
            ' A block that runs past the map's edge raises in PasteAt.
            Reported("Paste block", Sub() EngineContext.BlockView.PasteAt(ToCell(e.X, MapPicture.Width), ToCell(e.Y, MapPicture.Height)))
        End If
    End Sub

    Private Sub DragMap(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MapPicture.MouseMove
        If e.Button = MouseButtons.Left Then
            SetSelection(e)
        End If
    End Sub

    Private Sub ReleaseMap(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MapPicture.MouseUp
        If e.Button = MouseButtons.Left Then
            SetSelection(e)
            EngineContext.BlockView.CopySelection(selX, selY, selOX, selOY)
        End If
    End Sub

    Private Sub ClearBlock(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearButton.Click
        EngineContext.BlockView.ClearSelection(selX, selY, selOX, selOY)
    End Sub

    Private Sub FlipBlockRows(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlipRowsButton.Click
        Reported("Flip rows", Sub() EngineContext.BlockView.FlipRows())
    End Sub

    Private Sub FlipBlockColumns(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlipColumnsButton.Click
        Reported("Flip columns", Sub() EngineContext.BlockView.FlipColumns())
    End Sub

    Private Sub RotateBlock(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RotateButton.Click
        Reported("Rotate block", Sub() EngineContext.BlockView.Rotate())
    End Sub

    ''' <summary>
    ''' Runs a block step and reports its error in the error window, so the program goes on: a paste
    ''' past the map's edge, or a flip or rotate before any block is copied.
    ''' </summary>
    Private Sub Reported(ByVal title As String, ByVal stepToRun As Action)
        Try
            stepToRun()
        Catch ex As Exception
            TextureLoader.ShowError(title, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the map to the level's height grid and landscape, then redraws the main window's
    ''' minimap from it.
    ''' </summary>
    Private Sub ApplyMap(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyButton.Click
        EngineContext.BlockView.ApplyToMap()
        TextureLoader.MapRenderer.RenderMapImages()
    End Sub

End Class
