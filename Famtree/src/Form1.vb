' Draws a family tree chart into a picture box, onto printed pages and into a GIF file. Each path
' passes its Graphics target to DrawFamtree along with the shared ip counter, sss table and wmax
' array, then stores the returned array back in wmax. The picture box's Paint handler derives xw
' and yw from wmax and sizes the window on the first paint only. Printing uses wmax(0) to choose
' orientation, and saving uses xw and yw for the bitmap size, so both depend on a paint having run
' first.
Imports System.Drawing.Printing
Imports System.Drawing.Imaging

Public Class Form1
    Inherits System.Windows.Forms.Form

    Public sss(500, 5) As String
    Public ip As Integer ' number of pages used to draw
    Public wmax(3) As Single
    Public xw, yw As Integer 'size of picturebox

    <System.STAThread()> Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New Form1)
    End Sub

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Dim fam As New ClassLibraryDrawFam.VBDraw.DrawClass001()

        wmax = fam.DrawFamtree(e.Graphics, ip, sss, wmax)
        ' Adds margins of 50 across and 100 down; for example, wmax of 10, 5 and 40 gives 450 by
        ' 300.
        xw = wmax(0) * wmax(2) + 50
        yw = wmax(1) * wmax(2) + 100
        ' Only the first paint, while ip is still 0, resizes the picture box and window.
        If ip = 0 Then
            PictureBox1.Size = New Size(xw, yw)
            Me.ClientSize = New Size(xw, yw)
        End If

        ip = ip + 1    ' count of started pages
    End Sub

    Private Sub PrintButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintButton.Click
        ' Prints in portrait below 600 and in landscape at 600 or more.
        If wmax(0) < 600 Then
            PrintDocument1.DefaultPageSettings.Landscape = False
        Else
            PrintDocument1.DefaultPageSettings.Landscape = True
        End If
        PrintDocument1.Print()
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim fam As New ClassLibraryDrawFam.VBDraw.DrawClass001()

        wmax = fam.DrawFamtree(e.Graphics, ip, sss, wmax)
        ip = ip + 1
    End Sub

    Private Sub SaveButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton1.Click
        SaveFileDialog1.ShowDialog()
    End Sub

    Private Sub SaveFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk
        Dim fam As New ClassLibraryDrawFam.VBDraw.DrawClass001()

        Using bitmap As New Bitmap(xw, yw), g As Graphics = Graphics.FromImage(bitmap)
            ' Fills the new bitmap with white before drawing.
            g.Clear(Color.White)
            wmax = fam.DrawFamtree(g, ip, sss, wmax)
            bitmap.Save(SaveFileDialog1.FileName, ImageFormat.Gif)
        End Using
        MsgBox(SaveFileDialog1.FileName + "に保存しました。")
    End Sub

End Class
