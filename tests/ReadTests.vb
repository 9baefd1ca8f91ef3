' Checks the reader that turns famtree.tex picture commands into rows of the shape table, and the
' string splitter it exposes.
Imports ClassLibraryIO.VBIO

Public Class ReadTests
    <Fact>
    Public Sub ReadsEveryKindOfPut()
        Dim sss(20, 5) As String
        Dim widest() As Single
        Using New TexFolder("\begin{picture}(300,100)",
                            "\put(10,-20){Taro}",
                            "\put(20,0){\makebox(0,0){$\Box$}}",
                            "\put(40,-60){\makebox(0,0){\rule{3mm}{3mm}}}",
                            "\put(120,0){\circle{15}}",
                            "\put(100,-60){\circle*{9}}",
                            "\put(20,0){\line(1,0){92}}",
                            "\put(70,0){\line(0,-1){40}}",
                            "\put(70,-52){\line(0,1){12}}",
                            "\put(210,-60){\line(2,-1){30}}",
                            "\put(60,-40){\line(-2,1){10}}",
                            "\put(150,-60){\LARGE$\triangle$}",
                            "\put(190,-68){\Huge$\Diamond$}",
                            "\end{picture}")
            ' rd_famtree reads the famtree.tex that TexFolder placed in the current folder, fills
            ' sss and returns the widest x, the deepest y and 0.
            widest = New Rfamtree().rd_famtree(sss)
        End Using
        ' Widest x is 210, the largest \put x, so the sloped line's far end at 240 does not count;
        ' deepest y is 68, from the diamond.
        Assert.Equal({210.0F, 68.0F, 0.0F}, widest)
        Dim rows(12) As String
        For n As Integer = 0 To 12
            rows(n) = String.Join("|", sss(n, 0), sss(n, 1), sss(n, 2), sss(n, 3), sss(n, 4))
        Next
        ' Lines keep the horizontal reach and a dy scaled by the slope, so (2,-1) with length 30
        ' gives 30 and -15; the begin and end picture lines add no rows, and a 0 row ends the
        ' table.
        Assert.Equal({"1|10|-20|Taro|",
                      "2|20|0||",
                      "12|40|-60||",
                      "3|120|0|15|",
                      "13|100|-60|9|",
                      "4|20|0| 92| 0",
                      "4|70|0|0|-40",
                      "4|70|-52|0| 12",
                      "4|210|-60| 30|-15",
                      "4|60|-40|-10| 5",
                      "5|150|-60||",
                      "6|190|-68||",
                      "0||||"}, rows)
    End Sub

    <Fact>
    Public Sub StrSplitCutsAtEachDelimiter()
        Dim io As New Rfamtree()
        Dim parts() As String = Nothing
        ' An empty input yields 0 and leaves parts Nothing, a trailing delimiter gives an empty
        ' last part, and an empty delimiter returns the whole string as one part.
        Assert.Equal(0L, io.StrSplit("", ",", parts))
        Assert.Null(parts)
        Assert.Equal(3L, io.StrSplit("a,b,c", ",", parts))
        Assert.Equal({"a", "b", "c"}, parts)
        Assert.Equal(3L, io.StrSplit("a,b,", ",", parts))
        Assert.Equal({"a", "b", ""}, parts)
        Assert.Equal(1L, io.StrSplit("a,b", "", parts))
        Assert.Equal({"a,b"}, parts)
    End Sub
End Class
