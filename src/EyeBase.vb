''' <summary>
''' Turns a bitmap into a fingerprint by sampling pixel ARGB values on a regular grid. Eyes stores
''' these lists for reference pieces and compares them with lists taken from screenshots.
''' </summary>
Public Class EyeBase    '基于眼睛对象
    Public Name As String           '名字
    Public Table As ArrayList       '像素表

    Public Overloads Shared Function Look(ByVal bmp As System.Drawing.Bitmap) As ArrayList
        ' Subtracting one keeps the inclusive loops inside the bitmap, and step 2 samples every
        ' other pixel on both axes.
        Return EyeBase.Look(bmp, bmp.Size - New Size(1, 1), 2)
    End Function

    Protected Overloads Shared Function Look(ByVal bmp As System.Drawing.Bitmap, ByVal Size As Size, Optional ByVal [Step] As Integer = 2) As ArrayList
        Dim ArgbTable As New ArrayList, i As Integer, j As Integer, Stp As Integer
        ' A step of zero or less is forced to 1 so the loops always advance.
        Stp = IIf([Step] > 0, [Step], 1)
        ' Columns form the outer loop, so the list is ordered by column, which both compared lists
        ' share.
        For i = 0 To Size.Width Step Stp
            For j = 0 To Size.Height Step Stp
                ArgbTable.Add(bmp.GetPixel(i, j).ToArgb)
            Next
        Next
        Return ArgbTable
    End Function
End Class
