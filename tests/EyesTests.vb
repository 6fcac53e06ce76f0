''' <summary>
''' Teaches Eyes from a start-position screenshot with fixed coordinates. It then checks that
''' LookAll reads that image, and one with a red cannon moved to the centre file, as FEN strings.
''' </summary>
Public Class EyesTests
    <Fact> Sub LearnsPiecesAndReadsBoards()
        Dim eyes As New Eyes(New Bitmap("../../../../stubs/start.png"), New Point(30, 30), New Size(50, 50), New Size(10, 10))
        Assert.Equal("rnbakabnr/9/1c5c1/p1p1p1p1p/9/9/P1P1P1P1P/1C5C1/9/RNBAKABNR w - - 0 3", eyes.LookAll(New Bitmap("../../../../stubs/start.png"), True))
        Assert.Equal("rnbakabnr/9/1c5c1/p1p1p1p1p/9/9/P1P1P1P1P/1C2C4/9/RNBAKABNR w - - 0 3", eyes.LookAll(New Bitmap("../../../../stubs/moved.png"), True))
    End Sub
End Class
