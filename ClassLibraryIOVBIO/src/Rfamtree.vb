' Reads LaTeX picture-mode \put lines from famtree.tex in the current directory and turns each one
' into a row of a table supplied by the caller. It also returns the largest x and the largest
' negated y it found. For each line, rd_famtree has StrSplitS cut the text after "\put(" at
' commas, braces and opening parentheses, then uses StrSplit to strip closing brackets from single
' fields. Both splitters resize the ByRef array they are given and return the number of pieces
' they wrote.
Option Explicit On
Imports System.IO

Public Class Rfamtree
    Public Const STRSPLIT_DAFAULT_MAXARRAY As Integer = 255

    ''' <summary>
    ''' Fills sss from row 0: column 0 holds a kind code, columns 1 and 2 the x and y text, and
    ''' columns 3 and 4 extra values. The row after the last \put gets "0" in column 0 as an end
    ''' marker, so sss needs one more row than there are \put lines and at least five columns. yy(2)
    ''' is never assigned.
    ''' </summary>
    Public Function rd_famtree(ByVal sss(,) As Object) As Single()
        ' read resonance points of famlily tree (=hmptd.pb) in the file.
        ' Since satisfacotry signal processing has been used in ccres.cc, this
        ' proceduere may not be necessary anymore.
        Dim xx(), dd() As String
        Dim ss As String
        Dim idx, idd, jdd As Double
        Dim n, j As Integer
        Dim yy(0 To 2) As Single

        ReDim xx(0 To 15)
        ReDim dd(0 To 5)

        n = 0
        yy(0) = 0
        yy(1) = 0
        ' Uses the fixed file number 1, which must not already be open.
        FileOpen(1, "famtree.tex", OpenMode.Input)
        Try
            Do While Not EOF(1)
                ss = LineInput(1)
                If Mid(ss, 2, 3) = "put" Then
                    ' The last character is dropped. For "\put(10,-20){\circle{5}}" the split
                    ' gives xx = "10", "-20)", "\circle", "5", "", so dd(0) below is "-20" and
                    ' yy(1) becomes 20.
                    j = CInt(StrSplitS(Mid(ss, 6, Len(ss) - 6), ",", "{", "(", "}", xx))
                    sss(n, 1) = xx(0)
                    idx = CDbl(xx(0))
                    If yy(0) < idx Then
                        yy(0) = CSng(idx)
                    End If
                    j = CInt(StrSplit(xx(1), ")", dd))
                    sss(n, 2) = dd(0)
                    ' The y value is negated, so yy(1) tracks how far the points reach below zero.
                    ' Because it starts at 0, it never goes negative.
                    jdd = -CDbl(dd(0))
                    If yy(1) < jdd Then
                        yy(1) = CSng(jdd)
                    End If
                    sss(n, 3) = ""
                    If xx(2) = "\makebox" Then
                        sss(n, 0) = "2"
                        If xx(5) = "\rule" Then
                            sss(n, 0) = "12"
                        End If
                    ElseIf xx(2) = "\circle" Then
                        sss(n, 0) = "3"
                        sss(n, 3) = xx(3)
                    ElseIf xx(2) = "\circle*" Then
                        sss(n, 0) = "13"
                        sss(n, 3) = xx(3)
                    ElseIf xx(2) = "\line" Then
                        sss(n, 0) = "4"
                        ' For "\line(3,-4){6}", xx(3)="3" and xx(4)="-4)", so idd=3 and jdd=-4.
                        ' Then xx(5)="6" gives idx=6.
                        j = CInt(StrSplit(xx(4), ")", dd))
                        idd = CDbl(xx(3))
                        jdd = CDbl(dd(0))
                        If yy(0) < idd Then
                            yy(0) = CSng(idd)
                        End If
                        j = CInt(StrSplit(xx(5), "}", dd))
                        idx = CDbl(dd(0))
                        ' A near-zero x direction is treated as vertical: column 4 gets the
                        ' length, signed by jdd. Otherwise, for 3,-4 with length 6, column 3 gets
                        ' " 6" and column 4 gets Str(-4/3*6) = "-8". Str adds a leading space to
                        ' non-negative numbers.
                        If -0.00001 < idd And idd < 0.00001 Then
                            sss(n, 3) = "0"
                            If jdd > 0 Then
                                sss(n, 4) = Str(idx)
                            Else
                                sss(n, 4) = Str(-idx)
                            End If
                        Else
                            If idd > 0 Then
                                sss(n, 3) = Str(idx)
                                sss(n, 4) = Str(jdd / idd * idx)
                            Else
                                sss(n, 3) = Str(-idx)
                                sss(n, 4) = Str(-jdd / idd * idx)
                            End If
                        End If
                    ElseIf xx(2) = "\LARGE$\triangle$" Then
                        sss(n, 0) = "5"
                    ElseIf xx(2) = "\Huge$\Diamond$" Then
                        sss(n, 0) = "6"
                    Else
                        sss(n, 0) = "1"
                        sss(n, 3) = xx(2)
                    End If
                    n += 1
                End If
            Loop
            ' This end marker is written even when the file has no \put lines, in which case it
            ' lands in row 0.
            sss(n, 0) = "0"
        Finally
            ' Closes file number 1, which was opened above, even when a line fails to parse.
            FileClose(1)
        End Try
        Return yy
    End Function

    ''' <summary>
    ''' Splits str at every occurrence of strDelimiter, compared with lCompare, and returns the
    ''' number of pieces. An empty str returns 0 and leaves strArray unchanged. An empty delimiter
    ''' returns the whole string as one piece. StrSplit("-20)", ")") gives "-20" and "" and returns
    ''' 2.
    ''' </summary>
    Public Function StrSplit(ByRef str As String, ByRef strDelimiter As String, ByRef strArray() As String, Optional ByVal lCompare As Long = 0, Optional ByVal lDefaultMaxArray As Long = STRSPLIT_DAFAULT_MAXARRAY) As Long
        Dim i As Long
        Dim lStrLen As Long
        Dim lDelimiterLen As Long
        Dim lArrayMax As Long
        Dim lStartPos As Long
        Dim lFindPos As Long

        StrSplit = 0
        lStrLen = Len(str)
        lDelimiterLen = Len(strDelimiter)
        If lStrLen = 0 Then Exit Function
        If lDelimiterLen = 0 Then
            ReDim strArray(0 To 0)
            strArray(0) = str
            StrSplit = 1
            Exit Function
        End If
        lArrayMax = lDefaultMaxArray
        ReDim strArray(0 To lArrayMax)

        lStartPos = 1
        Do
            ' The array grows by lDefaultMaxArray slots whenever the index passes its current
            ' upper bound.
            If i > lArrayMax Then
                lArrayMax = lArrayMax + lDefaultMaxArray
                ReDim Preserve strArray(0 To lArrayMax)
            End If

            lFindPos = InStr(lStartPos, str, strDelimiter, lCompare)

            ' With no further match, the text after the last delimiter becomes the final piece. If
            ' no delimiter was ever found, the whole string is the only piece and the loop stops
            ' here.
            If lFindPos = 0 Then
                If Not i = 0 Then
                    strArray(i) = Right(str, lStrLen - lStartPos + 1)
                Else
                    strArray(i) = str
                    Exit Do
                End If
            Else
                strArray(i) = Mid(str, lStartPos, lFindPos - lStartPos)
                lStartPos = lFindPos + lDelimiterLen
                i = i + 1
            End If

        Loop While lFindPos <> 0

        ' Trims the unused preallocated slots, so UBound equals the count minus one.
        ReDim Preserve strArray(0 To i)
        StrSplit = i + 1

    End Function

    ''' <summary>
    ''' Works like StrSplit, but cuts at whichever of the four one-character delimiters comes first.
    ''' The length of each delimiter is taken as 1.
    ''' </summary>
    Private Function StrSplitS(ByRef str As String, ByRef sD1 As String, ByRef sD2 As String, ByRef sD3 As String, ByRef sD4 As String, ByRef strArray() As String, Optional ByVal lCompare As Long = 0, Optional ByVal lDefaultMaxArray As Long = STRSPLIT_DAFAULT_MAXARRAY) As Long
        Dim i As Long
        Dim lStrLen As Long
        Dim lDelimiterLen As Long
        Dim lArrayMax As Long
        Dim lStartPos As Long
        Dim lFindPos As Long
        Dim ff1, ff2, ff3, ff4 As Long
        Dim lFindPos0 As Long

        StrSplitS = 0
        lStrLen = Len(str)
        lDelimiterLen = 1
        If lStrLen = 0 Then Exit Function
        If lDelimiterLen = 0 Then
            ReDim strArray(0 To 0)
            strArray(0) = str
            StrSplitS = 1
            Exit Function
        End If
        lArrayMax = lDefaultMaxArray
        ReDim strArray(0 To lArrayMax)

        lStartPos = 1
        Do
            If i > lArrayMax Then
                lArrayMax = lArrayMax + lDefaultMaxArray
                ReDim Preserve strArray(0 To lArrayMax)
            End If

            ff1 = InStr(lStartPos, str, sD1, lCompare)
            ff2 = InStr(lStartPos, str, sD2, lCompare)
            ff3 = InStr(lStartPos, str, sD3, lCompare)
            ff4 = InStr(lStartPos, str, sD4, lCompare)
            ' 100 acts as the no-match marker. Each delimiter that was found and lies earlier
            ' lowers it, and it is reset to 0 when none was found.
            lFindPos0 = 100
            If ff1 > 0 And lFindPos0 > ff1 Then
                lFindPos0 = ff1
            End If
            If ff2 > 0 And lFindPos0 > ff2 Then
                lFindPos0 = ff2
            End If
            If ff3 > 0 And lFindPos0 > ff3 Then
                lFindPos0 = ff3
            End If
            If ff4 > 0 And lFindPos0 > ff4 Then
                lFindPos0 = ff4
            End If
            If lFindPos0 = 100 Then
                lFindPos0 = 0
            End If
            lFindPos = lFindPos0
            If lFindPos <> 0 Then
                strArray(i) = Mid(str, lStartPos, lFindPos - lStartPos)
                lStartPos = lFindPos + lDelimiterLen
                i = i + 1
            Else
                If Not i = 0 Then
                    strArray(i) = Right(str, lStrLen - lStartPos + 1)
                Else
                    strArray(i) = str
                    Exit Do
                End If
            End If
        Loop While lFindPos <> 0

        ReDim Preserve strArray(0 To i)
        StrSplitS = i + 1

    End Function

End Class
