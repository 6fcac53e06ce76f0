''' <summary>
''' Drives an external Xiangqi engine process through text commands on a ReIntOutStream pipe,
''' speaking UCCI or UCI. The constructor sends both handshakes, fills the default option table,
''' then starts a new game and asks "isready". Every reply line goes to EngPipe_ReadOver: id lines
''' fill EngIDInfo, the handshake reply raises EngineLoadOver, "readyok" sends every stored option,
''' and "bestmove" raises EngineBestmove or EngineResign. Go stops any running search, sends the
''' position line and then a depth-limited or clock-limited "go".
''' </summary>
Public Class Engine
    Public Name As String     '引擎名
    ''' <summary>
    ''' Set by Go to the exact position command it sent to the engine.
    ''' </summary>
    Public GoFen As String    '本回合的起始FEN

    ''' <summary>
    ''' WithEvents lets EngPipe_ReadOver receive each line the engine writes back.
    ''' </summary>
    Private WithEvents EngPipe As ReIntOutStream '引擎管道

    Structure EngineIDInfo    '引擎信息
        Dim idName As String      '开发代码名
        Dim idCopyright As String '引擎版权
        Dim idAuthor As String    '引擎作者
        Dim idUser As String      '引擎使用者
        Dim idType As String      '引擎类型
        Public Overrides Function ToString() As String
            Return "类型: " & Me.idType & vbCrLf & "版本: " & Me.idName & vbCrLf & "版权: " & Me.idCopyright & vbCrLf & "作者: " & Me.idAuthor & vbCrLf & "授权: " & Me.idUser
        End Function
    End Structure
    Public EngIDInfo As EngineIDInfo

    ''' <summary>
    ''' Keys are option names spelled like the SetInfo members, and values are strings. The table is
    ''' kept so SetOptions can send every option again.
    ''' </summary>
    Private EngOption As Hashtable  '设置信息

    Event EngineLoadOver(ByVal Name As String, ByVal IDInfo As EngineIDInfo)
    Event EngineResign(ByVal Name As String)
    Event EngineBestmove(ByVal move As String, ByVal usermove As String)
    Event EngineSetCmdOver(ByVal cmd As String)
    Event EngineExit(ByVal Name As String)

    Enum SetInfo
        usemillisec
        batch
        debug
        ponder
        usebook
        useegtb
        hashsize
        threads
        idle
        promotion
        pruning
        knowledge
        randomness
        style
        ownbook
    End Enum

    Sub New(ByVal EngineName As String, ByVal FileName As String)
        Me.Name = EngineName
        EngPipe = New ReIntOutStream(String.Empty, FileName, True, True)
        ' Both handshakes are sent so an engine of either protocol gets its own. The reply decides
        ' idType.
        EngPipe.SendCommand("ucci")
        EngPipe.SendCommand("uci")

        EngOption = New Hashtable
        Me.InsOption()

        EngPipe.SendCommand("newgame")
        EngPipe.SendCommand("ucinewgame")
        ' The engine's "readyok" answer makes the handler call SetOptions, so the stored options
        ' are sent only after this handshake.
        EngPipe.SendCommand("isready")
    End Sub

    ''' <summary>
    ''' Hashtable.Add throws on a duplicate key, so this may run only once for each table.
    ''' </summary>
    Private Sub InsOption()
        EngOption.Add("usemillisec", "true")  'ucci
        EngOption.Add("batch", "false")       'ucci
        EngOption.Add("debug", "false")
        EngOption.Add("ponder", "false")         'ucci
        EngOption.Add("usebook", "true")         'ucci
        EngOption.Add("useegtb", "true")         'ucci
        EngOption.Add("hashsize", "0")
        EngOption.Add("threads", "0")
        EngOption.Add("idle", "none")
        EngOption.Add("promotion", "false")
        EngOption.Add("pruning", "none")
        EngOption.Add("knowledge", "medium")
        EngOption.Add("randomness", "small")
        EngOption.Add("style", "risky")
        EngOption.Add("ownbook", "true")
    End Sub

    Sub SetOptions()
        Dim viKey As Object
        ' Hashtable gives no fixed key order, so the options go out in no set order.
        For Each viKey In EngOption.Keys
            EngPipe.SendCommand("setoption " & viKey.ToString & " " & EngOption(viKey).ToString)
        Next viKey
    End Sub

    ''' <summary>
    ''' Key.ToString is the enum member's name, for example SetInfo.hashsize gives "hashsize". That
    ''' matches the table key, so the stored default is replaced and the new value is sent at once.
    ''' </summary>
    Private Sub SetOption(ByVal Key As SetInfo, ByVal Value As String)
        EngOption.Item(Key.ToString) = Value
        EngPipe.SendCommand("setoption " & Key.ToString & " " & Value)
    End Sub

    Sub [stop]()
        EngPipe.SendCommand("stop")
    End Sub

    ''' <summary>
    ''' Fen is sent unchanged as a whole command line, so it must already be the engine's position
    ''' command. With TimeMode the clock values are fixed; otherwise the search stops at depth Step.
    ''' </summary>
    Sub Go(ByVal Fen As String, ByVal [Step] As Integer, Optional ByVal TimeMode As Boolean = False)
        Me.GoFen = Fen
        ' Stopping first halts any search still running before the new position is sent. DoEvents
        ' lets pending events run between the commands.
        Me.stop()
        My.Application.DoEvents()
        EngPipe.SendCommand(Fen)
        My.Application.DoEvents()
        If TimeMode Then
            EngPipe.SendCommand("go time 60000 movestogo 6 opptime 60000 oppmovestogo 6")
        Else
            EngPipe.SendCommand("go depth " & [Step])
        End If
    End Sub

    Private Sub EngPipe_ReadOver(ByVal mInfo As String) Handles EngPipe.ReadLine
        ' Lowercasing makes every match below case-insensitive, and the stored id strings are
        ' lowercase too. Only the first matching branch runs.
        Dim Ponder As String, eMove As String = mInfo.ToLower
        If InStr(eMove, "id name") > 0 Then
            Me.EngIDInfo.idName = eMove.Replace("id name", String.Empty).Trim
        ElseIf InStr(eMove, "id copyright") > 0 Then
            Me.EngIDInfo.idCopyright = eMove.Replace("id copyright", String.Empty).Trim
        ElseIf InStr(eMove, "id author") > 0 Then
            Me.EngIDInfo.idAuthor = eMove.Replace("id author", String.Empty).Trim
        ElseIf InStr(eMove, "id user") > 0 Then
            Me.EngIDInfo.idUser = eMove.Replace("id user", String.Empty).Trim
        ElseIf InStr(eMove, "ciok") > 0 Then
            If InStr(eMove, "ucci") > 0 Then
                Me.EngIDInfo.idType = "ucci"
            ElseIf InStr(eMove, "uci") > 0 Then
                Me.EngIDInfo.idType = "uci"
            Else
                Me.EngIDInfo.idType = "未知"
            End If

            RaiseEvent EngineLoadOver(Me.Name, Me.EngIDInfo)
        ElseIf InStr(eMove, "readyok") > 0 Then
            Me.SetOptions()
        ElseIf InStr(eMove, "bye") > 0 Then
            RaiseEvent EngineExit(Me.Name)
        ElseIf InStr(eMove, "bestmove") > 0 Then
            If InStr(eMove, "resign") > 0 Then
                RaiseEvent EngineResign(Me.Name)
            Else
                If InStr(eMove, "ponder") > 0 Then
                    ' InStr is 1-based, so +7 skips "ponder" and its space. In "bestmove h2e2
                    ' ponder h9g7", "ponder" starts at 15 and Mid(…, 22, 4) gives "h9g7".
                    Ponder = Mid(eMove, InStr(eMove, "ponder") + 7, 4).Trim
                Else
                    Ponder = String.Empty
                End If
                ' This assumes the line starts with "bestmove", which is 8 characters. Mid from 9
                ' takes the space plus four move characters, " h2e2" becomes "h2e2", and a move
                ' that is not 4 characters after trimming raises no event.
                eMove = Mid(eMove, 9, 5).Trim
                If eMove.Length = 4 Then
                    RaiseEvent EngineBestmove(eMove, Ponder)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The engine's "bye" reply to "quit", if sent, raises EngineExit through the handler.
    ''' </summary>
    Sub close()
        Me.stop()
        EngPipe.SendCommand("quit")
    End Sub

End Class
