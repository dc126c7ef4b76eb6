Public Class SlideShowTests
    <Fact>
    Public Sub Sample()
        Assert.Equal(CInt(CEnum.SoundEffect.Fanfare), 2)
    End Sub
End Class
