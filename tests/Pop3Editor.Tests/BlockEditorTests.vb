Public Class BlockEditorTests

    ''' <summary>Opens the block editor from the menu, after giving cells (10..12, 20..21) heights 100 * x + y.</summary>
    Private Function Open() As BlockEditorForm
        Return Ui(Function()
                      For x As Integer = 10 To 12
                          For y As Integer = 20 To 21
                              GameWorld.HeightMap(x, y) = CShort(100 * x + y)
                          Next
                      Next
                      Editor.Form.BlockEditorMenuItem.PerformClick()
                      Return My.Forms.BlockEditorForm
                  End Function)
    End Function

    ''' <summary>Drags the left button over the map from one cell to another (3 pixels a cell).</summary>
    Private Sub Drag(ByVal blocks As BlockEditorForm, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        Mouse(blocks.MapPicture, "MouseDown", MouseButtons.Left, x1 * 3 + 1, y1 * 3 + 1)
        Mouse(blocks.MapPicture, "MouseMove", MouseButtons.Left, x2 * 3 + 1, y2 * 3 + 1)
        Mouse(blocks.MapPicture, "MouseUp", MouseButtons.Left, x2 * 3 + 1, y2 * 3 + 1)
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub DragOutlinesAndCopiesTheBlockWhichFlipsRotatesAndPastesAtARightClick(ByVal rotateFirst As Boolean)
        Dim blocks As BlockEditorForm = Open()
        Drag(blocks, 12, 21, 10, 20)
        Ui(Sub()
               Assert.Equal(Color.Red.ToArgb(), CType(blocks.MapPicture.Image, Bitmap).GetPixel(12, 20).ToArgb())
               Assert.Equal(New Size(3, 2), blocks.SelectionPicture.Image.Size)
               ' Both flips turn the block end to end, before the Rotate or after it.
               If rotateFirst Then blocks.RotateButton.PerformClick()
               blocks.FlipRowsButton.PerformClick()
               blocks.FlipColumnsButton.PerformClick()
               If Not rotateFirst Then blocks.RotateButton.PerformClick()
               Assert.Equal(New Size(2, 3), blocks.SelectionPicture.Image.Size)
           End Sub)
        Mouse(blocks.MapPicture, "MouseDown", MouseButtons.Right, 40 * 3 + 1, 50 * 3 + 1)
        ' Cell (40 + a, 50 + b) of the pasted block holds the copied cell (12 - b, 21 - a).
        Ui(Sub()
               For a As Integer = 0 To 1
                   For b As Integer = 0 To 2
                       Assert.Equal(100 * (12 - b) + 21 - a, GameWorld.HeightMap(40 + a, 50 + b))
                   Next
               Next
           End Sub)
    End Sub

    <Fact>
    Public Sub AClearOfAnotherSizeLeavesTheCopiedBlockWhole()
        Dim blocks As BlockEditorForm = Open()
        Drag(blocks, 10, 20, 12, 21)
        Ui(Sub()
               ' A drag always copies the region it outlines, so the view is called for a clear of one cell.
               EngineContext.BlockView.ClearSelection(100, 100, 100, 100)
               blocks.RotateButton.PerformClick()
               Assert.Equal(New Size(2, 3), blocks.SelectionPicture.Image.Size)
               Using box As New PictureBox()
                   EngineContext.BlockView.DrawTo(box)
                   Assert.Equal(New Size(2, 3), box.Image.Size)
               End Using
           End Sub)
    End Sub

    <Fact>
    Public Sub ClearZeroesTheOutlinedCellsOnly()
        Dim blocks As BlockEditorForm = Open()
        Drag(blocks, 10, 20, 11, 21)
        Ui(Sub()
               blocks.ClearButton.PerformClick()
               Assert.Equal(0, GameWorld.HeightMap(10, 20) + GameWorld.HeightMap(11, 21))
               Assert.Equal(1221, GameWorld.HeightMap(12, 21))
           End Sub)
    End Sub

    <Fact>
    Public Sub ApplyPutsTheMapIntoTheLandscapeAndTheMinimap()
        Dim blocks As BlockEditorForm = Open()
        Ui(Sub()
               GameWorld.HeightMap(60, 70) = 503
               blocks.ApplyButton.PerformClick()
               Assert.Equal(GameWorld.BaseHeights(60, 70) + 100, GameWorld.Land.GetHeight(60 * 32, 70 * 32))
               Assert.Equal(Color.FromArgb(62, 42, 28).ToArgb(), CType(Editor.Form.GetPictureBox1().Image, Bitmap).GetPixel(60, 70).ToArgb())
               GameWorld.HeightMap(60, 70) = 0
           End Sub)
    End Sub

    <Fact>
    Public Sub RotateTwiceRestoresTheBlockAndANewCopyStartsUnrotated()
        Dim blocks As BlockEditorForm = Open()
        Drag(blocks, 10, 20, 12, 21)
        Ui(Sub() blocks.RotateButton.PerformClick())
        Drag(blocks, 10, 20, 12, 21)
        Ui(Sub()
               blocks.RotateButton.PerformClick()
               Assert.Equal(New Size(2, 3), blocks.SelectionPicture.Image.Size)
               blocks.RotateButton.PerformClick()
               Assert.Equal(New Size(3, 2), blocks.SelectionPicture.Image.Size)
           End Sub)
        Mouse(blocks.MapPicture, "MouseDown", MouseButtons.Right, 80 * 3 + 1, 90 * 3 + 1)
        Ui(Sub() Assert.Equal(1221, GameWorld.HeightMap(82, 91)))
    End Sub

    <Fact>
    Public Sub WaterBluesStayWithinTheirEndsOverAWholeCycleOfRnd()
        ' Rnd runs through its 2 ^ 24 values in turn; its largest one must give 255, not 256.
        Dim highest As Integer = Ui(Function() Enumerable.Range(0, 1 << 24).Max(Function(i) GameWorld.RandomBetween(156, 255)))
        Assert.Equal(255, highest)
    End Sub

    <Fact>
    Public Sub APastePastTheMapsEdgeIsReported()
        Dim blocks As BlockEditorForm = Open()
        Drag(blocks, 10, 20, 12, 21)
        Mouse(blocks.MapPicture, "MouseDown", MouseButtons.Right, 383, 200)
        Ui(Sub()
               Assert.True(My.Forms.frmError.Visible)
               Assert.StartsWith("Paste block", My.Forms.frmError.ErrorDetails.Text)
               My.Forms.frmError.Visible = False
           End Sub)
    End Sub

    <Fact>
    Public Sub AFlipOrRotateBeforeACopyIsReported()
        ' The one HeightmapView made at start keeps the last copy while the editor runs; a new one
        ' is what the program has on a fresh start, before any copy.
        Ui(Sub() EngineContext.BlockView = New HeightmapView())
        Dim blocks As BlockEditorForm = Open()
        Ui(Sub()
               For Each button As Button In {blocks.FlipRowsButton, blocks.FlipColumnsButton, blocks.RotateButton}
                   button.PerformClick()
                   Assert.True(My.Forms.frmError.Visible And blocks.Visible)
                   My.Forms.frmError.Visible = False
               Next
           End Sub)
    End Sub

End Class
