''' <summary>
''' Reads a board off the screen and asks an engine about it. Learn captures the primary screen and
''' builds an Eyes from it and three typed coordinate fields. Go captures again, gets a FEN from
''' LookAll, shows the capture and sends the position to the engine. Engine events come back as
''' lines appended by Say. Load must run before Go or Stop, and Learn must run before Go, since
''' MyEngine and MyEyes start as Nothing.
''' </summary>
Public Class FrmHero
    Private WithEvents MyEngine As Engine '引擎
    Private MyEyes As Eyes                '眼睛

    Private Sub BtnLoad_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnLoad.Click
        If MyEngine IsNot Nothing Then
            ' The old engine's "bye" still has to be shown after MyEngine points at the new one.
            AddHandler MyEngine.EngineExit, AddressOf MyEngine_EngineExit
            MyEngine.close()
        End If
        ' The display name is only the file part of the path, so engines\eng.exe appears as
        ' eng.exe in every message.
        MyEngine = New Engine(IO.Path.GetFileName(TxtEngine.Text), TxtEngine.Text)
    End Sub

    Private Sub BtnLearn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnLearn.Click
        Using shot As Bitmap = ScreenShot()
            ' The shot is disposed when the Using block ends, so Eyes has to take everything it
            ' needs from it inside its constructor.
            MyEyes = New Eyes(shot, New Point(ReadSize(TxtSPoint)), ReadSize(TxtBSize), ReadSize(TxtTSize))
        End Using
        Say("已学习棋子")
    End Sub

    Private Sub BtnGo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnGo.Click
        ' This bitmap is not disposed here because it becomes the picture box's image, and the
        ' next Go frees it when replacing it.
        Dim bmp As Bitmap = ScreenShot()
        Dim fen As String = MyEyes.LookAll(bmp, True)
        If PicBoard.Image IsNot Nothing Then PicBoard.Image.Dispose()
        PicBoard.Image = bmp
        Say("FEN: " & fen)
        MyEngine.Go("position fen " & fen, NumDepth.Value, ChkTime.Checked)
    End Sub

    Private Sub BtnStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnStop.Click
        MyEngine.stop()
    End Sub

    Private Sub FrmHero_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If MyEngine IsNot Nothing Then MyEngine.close()
    End Sub

    Private Sub MyEngine_EngineLoadOver(ByVal Name As String, ByVal IDInfo As Engine.EngineIDInfo) Handles MyEngine.EngineLoadOver
        Say(Name & " 已加载" & vbCrLf & IDInfo.ToString)
    End Sub

    Private Sub MyEngine_EngineBestmove(ByVal move As String, ByVal usermove As String) Handles MyEngine.EngineBestmove
        Say("最佳着法: " & move & "  后续着法: " & usermove)
    End Sub

    Private Sub MyEngine_EngineResign(ByVal Name As String) Handles MyEngine.EngineResign
        Say(Name & " 认输")
    End Sub

    Private Sub MyEngine_EngineExit(ByVal Name As String) Handles MyEngine.EngineExit
        Say(Name & " 已退出")
    End Sub

    Private Sub Say(ByVal Text As String)
        TxtInfo.AppendText(Text & vbCrLf)
    End Sub

    ' Reads "X,Y" or "宽,高" from a field.
    Private Function ReadSize(ByVal Box As TextBox) As Size
        Dim v() As String = Box.Text.Split(","c)
        ' Val reads the leading number, so "12, 40" gives 12 by 40. Text without a comma leaves v
        ' with one item, so v(1) throws.
        Return New Size(Val(v(0)), Val(v(1)))
    End Function

    Private Function ScreenShot() As Bitmap
        Dim b As Rectangle = Screen.PrimaryScreen.Bounds
        ScreenShot = New Bitmap(b.Width, b.Height)
        Using g As Graphics = Graphics.FromImage(ScreenShot)
            g.CopyFromScreen(b.Location, Point.Empty, b.Size)
        End Using
    End Function
End Class
