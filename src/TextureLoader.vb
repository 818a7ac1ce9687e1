' Loads the three button state textures, turns texture names into ids with 0 as the fallback, and
' shows exceptions in the error form. It also holds the shared map renderer and generator
' instances.
Imports MTV3D65

Module TextureLoader
    Public _highTextureId As Integer
    Public _lowTextureId As Integer
    Public _offTextureId As Integer
    ''' <summary>
    ''' Built once when the module initializes and ends in a backslash, so file names append
    ''' directly.
    ''' </summary>
    Public _texturePath As String = Application.StartupPath + "\Textures\"

    Public MapRenderer As New TerrainMapRenderer
    Public Generator As New MapGenerator
    Sub LoadTextures()
        'button
        _highTextureId = EngineContext.TextureFactory.LoadTexture(_texturePath + "high.bmp", "button_high", 77, 177, CType(&HFFFAFFAC, CONST_TV_COLORKEY))
        _lowTextureId = EngineContext.TextureFactory.LoadTexture(_texturePath + "low.bmp", "button_low", 77, 277, CType(&HFFFAFFAC, CONST_TV_COLORKEY))
        _offTextureId = EngineContext.TextureFactory.LoadTexture(_texturePath + "off.bmp", "button_off", 77, 177, CType(&HFFFAFFAC, CONST_TV_COLORKEY))
    End Sub
    Function GetTextureId(ByVal t As String) As Integer

        Dim retval As Integer = EngineContext.Globals.GetTex(t)
        ' A -1 from GetTex becomes 0; any other value passes through unchanged.
        If retval = -1 Then
            Return 0
        End If
        Return retval

    End Function
    Sub ShowError(ByVal msgboxcaption As String, ByVal ex As System.Exception)
        ' The text shows the caption, then the exception message on its own line, then the inner
        ' exception's message when there is one.
        My.Forms.frmError.Visible = True 'bring to front should work now
        My.Forms.frmError.BringToFront()
        My.Forms.frmError.ErrorDetails.Text = msgboxcaption
        My.Forms.frmError.ErrorDetails.Text += vbCrLf + ex.Message + vbCrLf
        If ex.InnerException IsNot Nothing Then
            My.Forms.frmError.ErrorDetails.Text += ex.InnerException.Message
        End If
    End Sub
End Module
