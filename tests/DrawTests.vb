' Checks that DrawFamtree, given shape rows ended by a row coded 0, draws black only where those
' shapes fall and takes its scale from the width in the first element of its last argument.
Imports ClassLibraryDrawFam.VBDraw

Public Class DrawTests
    <Fact>
    Public Sub DrawsBlackOnlyWhereShapesLie()
        ' A filled square at (10,-10) and a line from (50,0) 30 across, at scale 1.2.
        Dim sss(,) As String = {{"12", "10", "-10", "", ""}, {"4", "50", "0", " 30", " 0"}, {"0", "", "", "", ""}}
        Using bitmap As New Bitmap(200, 150), g As Graphics = Graphics.FromImage(bitmap)
            g.Clear(Color.White)
            Call New DrawClass001().DrawFamtree(g, 1, sss, {100.0F, 10.0F, 0.0F})
            Dim black As Integer = Color.Black.ToArgb()
            ' One pixel inside the square and one on the line must be black, while rows 80 to 149
            ' lie below both shapes and must stay free of black.
            Assert.Equal(black, bitmap.GetPixel(25, 62).ToArgb())
            Assert.Equal(black, bitmap.GetPixel(100, 50).ToArgb())
            For x As Integer = 0 To 199
                For y As Integer = 80 To 149
                    Assert.NotEqual(black, bitmap.GetPixel(x, y).ToArgb())
                Next
            Next
        End Using
    End Sub

    <Theory>
    <InlineData(600.0F, 1.2F)>
    <InlineData(700.0F, 1.2F)>
    <InlineData(900.0F, 1.0F)>
    <InlineData(1100.0F, 0.8F)>
    Public Sub ScaleFollowsChartWidth(ByVal width As Single, ByVal scale As Single)
        Dim sss(,) As String = {{"0", "", "", "", ""}}
        Using bitmap As New Bitmap(10, 10), g As Graphics = Graphics.FromImage(bitmap)
            ' A table holding only the end row draws nothing; the third element of the returned
            ' array is the scale, which stays 1.2 up to width 700 and then falls.
            Assert.Equal(scale, New DrawClass001().DrawFamtree(g, 1, sss, {width, 0.0F, 0.0F})(2))
        End Using
    End Sub
End Class
