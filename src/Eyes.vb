''' <summary>
''' Reads a Xiangqi position from a board image. The constructor cuts a square patch around 14 known
''' squares of a sample image and stores each patch's fingerprint under a FEN piece letter. LookAll
''' cuts the same kind of patch around all 90 intersections of another image and gives each one the
''' letter of the first matching fingerprint. It then builds a FEN placement string from the
''' letters.
''' </summary>
Public Class Eyes
    Dim myEyes(13) As EyeBase
    Dim Names() As String = New String() {"r", "n", "b", "a", "k", "c", "p", "R", "N", "B", "A", "K", "C", "P"}
    ''' <summary>
    ''' Grid column and row of the piece in Names at the same index on the sample board, for example
    ''' "c" at column 1, row 2. Lowercase letters lie in rows 0–3 and uppercase letters in rows 6–9.
    ''' </summary>
    Dim Points() As Point = New Point() {New Point(0, 0), New Point(1, 0), New Point(2, 0), New Point(3, 0), New Point(4, 0), New Point(1, 2), New Point(0, 3), New Point(0, 9), New Point(1, 9), New Point(2, 9), New Point(3, 9), New Point(4, 9), New Point(1, 7), New Point(0, 6)}

    Private _SPoint As Point
    Private _BSize As Size
    Private _TSize As Size

    Sub New(ByVal SBMP As Bitmap, ByVal SPoint As Point, ByVal BSize As Size, ByVal TSize As Size)
        Dim ro As Rectangle, i As Integer
        '加载 eyes
        _SPoint = SPoint
        _BSize = BSize
        _TSize = TSize
        For i = 0 To 13
            myEyes(i) = New EyeBase
            myEyes(i).Name = Names(i)
            ' SPoint is the pixel of intersection (0,0), BSize is the grid spacing and TSize is
            ' half the patch size. With SPoint (20,20), BSize (40,40), TSize (15,15) and point
            ' (1,2), the rectangle is (45,85,30,30).
            ro = New Rectangle(Points(i).X * BSize.Width + SPoint.X - TSize.Width, Points(i).Y * BSize.Height + SPoint.Y - TSize.Height, TSize.Width * 2, TSize.Height * 2)
            Using b As Bitmap = SBMP.Clone(ro, SBMP.PixelFormat)
                myEyes(i).Table = EyeBase.Look(b)
            End Using
        Next
    End Sub

    Function LookAll(ByVal bmp As Bitmap, Optional ByVal drawrect As Boolean = False) As String
        Dim i As Integer, j As Integer
        ' This is a 9-column by 10-row board.
        Dim Board(8, 9) As String

        For i = 0 To 8
            For j = 0 To 9
                Dim ro As Rectangle = New Rectangle(i * _BSize.Width + _SPoint.X - _TSize.Width, j * _BSize.Height + _SPoint.Y - _TSize.Height, _TSize.Width * 2, _TSize.Height * 2)
                Dim b As Bitmap = bmp.Clone(ro, bmp.PixelFormat)
                ' The rectangle is drawn after the cell was cloned, so this cell's match does not
                ' see it.
                If drawrect Then
                    Using grap = Graphics.FromImage(bmp)
                        grap.DrawRectangle(Pens.White, ro)
                    End Using
                End If
                Board(i, j) = Look(b)
                b.Dispose()
            Next
        Next

        LookAll = String.Empty
        For j = 0 To 9
            Dim Row As String = String.Empty, SpaceCount As Integer = 0
            For i = 0 To 8
                ' Look returns a single space when no fingerprint matches, which counts as an
                ' empty point.
                If Board(i, j) = Space(1) Then
                    SpaceCount += 1
                Else
                    ' Runs of empty points become a digit before the next piece. For example
                    ' empty, empty, c, then six empties gives "2c6".
                    Row = Row & IIf(SpaceCount = 0, String.Empty, SpaceCount) & Board(i, j)
                    SpaceCount = 0
                End If
            Next
            LookAll = LookAll & Row & IIf(SpaceCount = 0, String.Empty, SpaceCount) & IIf(j = 9, String.Empty, "/")
        Next
        ' The side to move and the counters are fixed text rather than read from the image.
        Return LookAll & " w - - 0 3"
    End Function

    Private Function Look(ByVal bmp As Bitmap) As String
        Dim Table As ArrayList = EyeBase.Look(bmp)
        ' The first fingerprint in myEyes order that matches wins.
        For Each myeye As EyeBase In myEyes
            If SameTable(myeye.Table, Table) Then
                Return myeye.Name
            End If
        Next
        Return Space(1)
    End Function

    Private Function SameTable(ByVal arr1 As ArrayList, ByVal arr2 As ArrayList) As Boolean
        ' Only the common prefix is compared, and one differing ARGB value rejects the match. If
        ' either list is empty, Max is -1, the loop is skipped and the result is True.
        Dim Max As Integer = IIf(arr1.Count < arr2.Count, arr1.Count - 1, arr2.Count - 1)
        Dim i As Integer
        For i = 0 To Max
            If CInt(arr1(i)) <> CInt(arr2(i)) Then Return False
        Next
        Return True
    End Function
End Class
