Public Class StartTests

    <Fact>
    Public Sub MainFormStartsTheEngineTheLandscapeTheBrushAndTheClassList()
        Dim form As fmain = Editor.Form
        Ui(Sub()
               Assert.NotNull(EngineContext.Engine)
               Assert.NotNull(GameWorld.Land)
               Assert.Equal(4096.0F, GameWorld.Land.GetLandRealWidth())
               Assert.True(EngineContext.IsRunning)
               Assert.True(GameWorld.Objects(0).IsFree)
               ' Nothing is selected at start, so Delete releases nothing.
               Assert.Equal(-1, Editor.SelectionAtStart)
               ' With the mouse over the middle of the view, the Medium Cross brush shows 12 of its 25 spheres.
               InputHandler.MouseX = form.renderPreview.Width \ 2
               InputHandler.MouseY = form.renderPreview.Height \ 2
               EngineContext.RenderFrame()
               Assert.Equal(12, Enumerable.Range(0, 25).Count(Function(i) EngineContext.Sculptor.IsSphereEnabled(i)))
               Assert.Equal([Enum].GetValues(GetType(ObjectManager.E_ObjectClass)).Length, form.objectFamilyCombo.Items.Count)
           End Sub)
        Dim frame As Integer = Ui(Function() EngineContext.FrameIndex)
        Wait(200)
        Assert.True(Ui(Function() EngineContext.FrameIndex) > frame)
    End Sub

End Class
