' Draws a family-tree diagram onto a Graphics surface from a table of string rows, one shape per
' row. Each row holds a shape code in column 0, a position in columns 1 and 2, and size or text in
' columns 3 and 4. A scale and font size are chosen from smax(0), then every row is turned into a
' text, square, circle, line, triangle or diamond at scaled coordinates. smax is returned with its
' scale slot overwritten.
Option Strict Off
Option Explicit On

Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic
Imports ClassLibraryIO


Public Class DrawClass001

    ''' <summary>
    ''' Rows are read in order from index 0 until one whose code is exactly "0", so sss must end
    ''' with such a row. Codes not listed below are skipped.
    ''' </summary>
    Public Function DrawFamtree(ByRef g As System.Drawing.Graphics, ByVal ip As Integer, ByVal sss(,) As String, ByVal smax() As Single) As Single()

        Dim i, fm As Integer
        Dim s, awi11, ssx, ssy, sx, swi, hi, ir As Single

        Dim pen_1 As New Pen(Color.Black)
        Dim brush_1 As New SolidBrush(Color.Black)

        ' 記号
        Dim cop_s() As Point = New Point(2) {New Point(10, 120), New Point(30, 120), New Point(20, 137)}
        Dim cop_s1() As Point = New Point(3) {New Point(10, 120), New Point(20, 129), New Point(30, 120), New Point(10, 111)}
        ' Triangle and diamond vertex offsets are in unscaled units and are multiplied by the
        ' scale for each shape. Their Y values are subtracted, so a larger Y sits higher on
        ' screen.
        Dim sint() As Point = New Point(2) {New Point(0, -3), New Point(14, -3), New Point(7, 10)}
        Dim sintcos() As Point = New Point(3) {New Point(2, 8), New Point(10, 16), New Point(18, 8), New Point(10, 0)}

        Dim clfam As VBIO.Rfamtree

        pen_1.Width = 1.0F

        '***** SMAX が０⇒全解析対象にて処理 *****
        If ip = 0 Then
            clfam = New VBIO.Rfamtree
            smax = clfam.rd_famtree(sss)
        End If

        '************ 描画 ************
        smax(2) = 1.2F      ' スケール
        fm = 9
        ' A wider drawing gets a smaller scale and font. For example, smax(0)=900 gives scale 1.0
        ' and font size 8, and 500 keeps the defaults of 1.2 and 9.
        If smax(0) > 1000.0F Then
            smax(2) = 0.8F      ' スケール
            fm = 6
        ElseIf smax(0) > 800.0F Then
            smax(2) = 1.0F      ' スケール
            fm = 8
        ElseIf smax(0) > 600.0F Then
            smax(2) = 1.2F      ' スケール
            fm = 9
        End If

        s = smax(2)
        swi = 0      ' 四角 X
        hi = 0      ' 四角 Y
        ir = 15.0F
        ' Square side length, 18 at scale 1.2.
        awi11 = ir * s
        i = 0

        Do While sss(i, 0) <> "0"
            swi = 20.0F + CSng(sss(i, 1)) * s    ' 四角 X
            ' Y is flipped around 50. At scale 1.2, a row with X=100 and Y=30 maps to 140 and 14.
            hi = 50.0F - CSng(sss(i, 2)) * s     ' 四角 Y

            If CDbl(sss(i, 0)) = 1.0 Then                ' 文字
                Using font_1 As New Font(FontFamily.GenericSansSerif, fm)
                    g.DrawString(sss(i, 3), font_1, Brushes.Black, swi - 2.0F * s, hi - 10.0F * s)
                End Using

            ElseIf CDbl(sss(i, 0)) = 2.0 Then          ' 四角
                ' The square lies left of the point and is centred on it vertically. Code 12 fills
                ' the same rectangle.
                g.DrawRectangle(pen_1, New Rectangle(CInt(swi - awi11), CInt(hi - awi11 / 2.0F), CInt(awi11), CInt(awi11)))

            ElseIf CDbl(sss(i, 0)) = 12.0 Then     ' 四角
                g.FillRectangle(brush_1, New Rectangle(CInt(swi - awi11), CInt(hi - awi11 / 2.0F), CInt(awi11), CInt(awi11)))

            ElseIf CDbl(sss(i, 0)) = 3.0 Then     ' 丸
                ' Column 3 holds the circle diameter, and the circle is centred on the point.
                sx = CSng(sss(i, 3)) * s
                g.DrawEllipse(pen_1, New Rectangle(CInt(swi - sx / 2.0F), CInt(hi - sx / 2.0F), CInt(sx), CInt(sx)))

            ElseIf CDbl(sss(i, 0)) = 13.0 Then     ' 丸
                sx = CSng(sss(i, 3)) * s
                g.FillEllipse(brush_1, New Rectangle(CInt(swi - sx / 2.0F), CInt(hi - sx / 2.0F), CInt(sx), CInt(sx)))

            ElseIf CDbl(sss(i, 0)) = 4.0 Then    ' 線
                ' Columns 3 and 4 hold the end offset from the start point, with Y flipped like
                ' the position.
                ssx = swi + CSng(sss(i, 3)) * s    ' 終点 X
                ssy = hi - CSng(sss(i, 4)) * s     ' 終点 Y
                g.DrawLine(pen_1, swi, hi, ssx, ssy)

            ElseIf CDbl(sss(i, 0)) = 5.0 Then   ' 三角
                cop_s(0).X = CInt(swi + sint(0).X * s)
                cop_s(0).Y = CInt(hi - sint(0).Y * s)
                cop_s(1).X = CInt(swi + sint(1).X * s)
                cop_s(1).Y = CInt(hi - sint(1).Y * s)
                cop_s(2).X = CInt(swi + sint(2).X * s)
                cop_s(2).Y = CInt(hi - sint(2).Y * s)
                g.DrawPolygon(pen_1, cop_s)

            ElseIf CDbl(sss(i, 0)) = 6.0 Then   ' ひし形
                cop_s1(0).X = CInt(swi + sintcos(0).X * s)
                cop_s1(0).Y = CInt(hi - sintcos(0).Y * s)
                cop_s1(1).X = CInt(swi + sintcos(1).X * s)
                cop_s1(1).Y = CInt(hi - sintcos(1).Y * s)
                cop_s1(2).X = CInt(swi + sintcos(2).X * s)
                cop_s1(2).Y = CInt(hi - sintcos(2).Y * s)
                cop_s1(3).X = CInt(swi + sintcos(3).X * s)
                cop_s1(3).Y = CInt(hi - sintcos(3).Y * s)
                g.DrawPolygon(pen_1, cop_s1)

            End If
            i = i + 1
        Loop

        pen_1.Dispose()
        brush_1.Dispose()
        ' smax(2) now holds the scale that was used for drawing.
        Return smax
        '************ 描画 ************
    End Function

End Class
