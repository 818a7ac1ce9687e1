''' <summary>
''' The error dialog: TextureLoader.ShowError fills and shows it, Continue hides it, and the
''' mirror's Catch block reaches it.
''' </summary>
Public Class ErrorDialogTests

    <Fact>
    Public Sub ShowErrorFillsAndShowsTheDialogAndContinueHidesIt()
        Dim form As fmain = Editor.Form
        Ui(Sub()
               TextureLoader.ShowError("Saving", New Exception("outer", New Exception("inner", New Exception("deeper"))))
               Dim dialog As frmError = My.Forms.frmError
               Assert.True(dialog.Visible)
               Assert.NotNull(dialog.IconPictureBox.BackgroundImage)
               ' The caption, the message and one level of inner message only.
               Assert.Equal("Saving" & vbCrLf & "outer" & vbCrLf & "inner", dialog.ErrorDetails.Text)
               dialog.CloseButton.PerformClick()
               Assert.False(dialog.Visible)
           End Sub)
    End Sub

    <Fact>
    Public Sub AFailingMirrorShowsTheHiddenDialogAgainWithOnlyItsOwnError()
        Dim form As fmain = Editor.Form
        Ui(Sub()
               TextureLoader.ShowError("Earlier", New Exception("earlier", New Exception("earlier inner")))
               Dim dialog As frmError = My.Forms.frmError
               dialog.CloseButton.PerformClick()
               ' A placed object without a mesh makes the mirror throw inside its Try.
               Dim slot As Integer = ObjectManager.AllocateSlot()
               GameWorld.Objects(slot).IsFree = False
               TextureLoader.MapRenderer.MapMode = TerrainMapRenderer.ToolMode.MirrorX
               form.MainTabControl.SelectedTab = form.TabPage1
               Try
                   form.doSymButton.PerformClick()
               Finally
                   GameWorld.Objects(slot).IsFree = True
               End Try
               ' The same dialog, hidden rather than closed, is shown again.
               Assert.True(dialog.Visible)
               ' The caption is a hidden string (empty here); no inner exception adds nothing.
               Assert.Matches("^\r\nObject reference not set to an instance of an object\.?\r\n$", dialog.ErrorDetails.Text)
               dialog.CloseButton.PerformClick()
           End Sub)
    End Sub

End Class
