' Drives the Famtree main form through its own window, save and print paths; each test writes a
' famtree.tex into a temporary current folder, shows the form, waits for it to read and draw, then
' checks the result.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Reflection

Public Class FormTests
    ' Widest x 100 and deepest y 40 give, at scale 1.2, a chart of 170 by 148.
    Private Shared Function ShowForm() As Famtree.Form1
        Dim form As New Famtree.Form1()
        form.Show()
        Dim until As Date = Now.AddSeconds(10)
        ' DoEvents pumps the message loop so the form can load and paint; the wait ends once ip
        ' turns nonzero or after ten seconds, whichever comes first.
        Do While form.ip = 0 And Now < until
            Application.DoEvents()
        Loop
        Return form
    End Function

    <Fact>
    Public Sub ViewSizesTheWindowToTheChart()
        Using New TexFolder("\put(100,-40){\circle{10}}", "\put(0,0){Taro}")
            Using form As Famtree.Form1 = ShowForm()
                Assert.True(form.ip >= 1)
                Assert.Equal(170, form.xw)
                Assert.Equal(148, form.yw)
                Assert.Equal(New Size(170, 148), form.ClientSize)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SaveWritesTheChartAsGif()
        ' A filled circle of diameter 20 at (100,-40) keeps the 170 by 148 chart, so one pixel
        ' inside it must be black and one away from it must not.
        Using folder As New TexFolder("\put(100,-40){\circle*{20}}")
            Using form As Famtree.Form1 = ShowForm()
                form.SaveFileDialog1.FileName = Path.Combine(folder.Path, "famtree.gif")
                ' Every 200 ms the timer closes the first open form other than the test's form, so
                ' a window opened during the save cannot keep the blocking call below from
                ' returning.
                Dim closer As New Timer With {.Interval = 200}
                AddHandler closer.Tick, Sub()
                                            For Each open As Form In Application.OpenForms
                                                If open IsNot form Then open.Close() : Exit For
                                            Next
                                        End Sub
                closer.Start()
                ' Invoking the protected OnFileOk stands in for the user pressing Save, raising
                ' FileOk so the form's own handler writes the file.
                GetType(FileDialog).GetMethod("OnFileOk", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.SaveFileDialog1, {New CancelEventArgs()})
                closer.Stop()
                Using gif As New Bitmap(form.SaveFileDialog1.FileName)
                    Assert.Equal(New Size(170, 148), gif.Size)
                    Assert.Equal(Imaging.ImageFormat.Gif, gif.RawFormat)
                    Assert.Equal(Color.Black.ToArgb(), gif.GetPixel(140, 98).ToArgb())
                    Assert.NotEqual(Color.Black.ToArgb(), gif.GetPixel(60, 60).ToArgb())
                End Using
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub PrintTurnsWideChartsToLandscape()
        Using New TexFolder("\put(100,-40){\circle{10}}")
            Using form As Famtree.Form1 = ShowForm()
                Dim pages As New List(Of Boolean)
                AddHandler form.PrintDocument1.PrintPage, Sub(sender, e) pages.Add(e.PageSettings.Landscape)
                ' The preview controller renders pages in memory, so no printer is needed.
                form.PrintDocument1.PrintController = New PreviewPrintController()
                Dim ip As Integer = form.ip
                form.PrintButton.PerformClick()
                Assert.Equal(ip + 1, form.ip)
                ' Widening wmax(0) to 600 must turn the second print to landscape, and each click
                ' must add exactly one page.
                form.wmax(0) = 600
                form.PrintButton.PerformClick()
                Assert.Equal(ip + 2, form.ip)
                Assert.Equal({False, True}, pages)
            End Using
        End Using
    End Sub
End Class
