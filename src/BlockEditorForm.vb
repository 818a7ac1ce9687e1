''' <summary>
''' The block editor: shows the height map of EngineContext.SharedState and the block copied from it.
''' </summary>
Public Class BlockEditorForm

    Public Function GetMapPictureBox() As PictureBox
        Return MapPicture
    End Function

End Class
