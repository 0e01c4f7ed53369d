Namespace Global.TORTERIO.TORTERIOTools

    ''' <summary>
    ''' The plug-in's message list. Every message gets the next ID, so a caller marks the end of the
    ''' list with MessagesLastID and later asks whether an error came after that mark, or shows what
    ''' came after it.
    ''' </summary>
    Friend Module TORTERIOMessaging
        ''' <summary>
        ''' A message's type; as a filter, All takes every type.
        ''' </summary>
        Friend Enum MsgTypes
            Unknown
            Warning
            All
        End Enum

        Private Class Message
            Friend ID As Long
            Friend Text As String
            Friend Source As String
            Friend Ex As System.Exception
            Friend MsgType As MsgTypes
        End Class

        Private pMessages As New List(Of Message)

        Private Function isOfType(Msg As Message, MsgType As MsgTypes) As Boolean
            Return MsgType = MsgTypes.All OrElse Msg.MsgType = MsgType
        End Function

        ''' <summary>
        ''' Records a message. Every caller passes False and no owner, which are not used.
        ''' </summary>
        Friend Sub MessageAdd(Text As String, Source As String, Ex As System.Exception, MsgType As MsgTypes, ShowNow As Boolean, Owner As IWin32Window)
            pMessages.Add(New Message With {.ID = pMessages.Count + 1, .Text = Text, .Source = Source, .Ex = Ex, .MsgType = MsgType})
        End Sub

        ''' <summary>
        ''' The ID of the newest message of that type, 0 when there is none.
        ''' </summary>
        Friend Function MessagesLastID(MsgType As MsgTypes) As Long
            Dim tLast As Message = pMessages.LastOrDefault(Function(m) isOfType(m, MsgType))
            Return If(tLast Is Nothing, 0, tLast.ID)
        End Function

        ''' <summary>
        ''' True when a message that is not a warning came after that ID.
        ''' </summary>
        Friend Function MessagesErrOccured(LastID As Long) As Boolean
            Return pMessages.Any(Function(m) m.ID > LastID AndAlso m.MsgType <> MsgTypes.Warning)
        End Function

        ''' <summary>
        ''' Shows the messages of that type that came after that ID in a window of its own, without
        ''' waiting for it. Every caller passes no owner and False flags, which are not used.
        ''' </summary>
        Friend Sub MessagesShow(LastID As Long, MsgType As MsgTypes, Owner As IWin32Window, Modal As Boolean, ErrorsOnly As Boolean, ClearAfterShow As Boolean)
            Dim tText As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill}
            tText.Text = String.Join(vbCrLf, pMessages.Where(Function(m) m.ID > LastID AndAlso isOfType(m, MsgType)).Select(
                Function(m) m.MsgType.ToString & ": " & m.Text & " (" & m.Source & ")" & If(m.Ex Is Nothing, "", " " & m.Ex.Message)))
            Dim tForm As New Form With {.Text = "ObmeTro - Messages", .Width = 700, .Height = 250}
            tForm.Controls.Add(tText)
            tForm.Show()
        End Sub
    End Module

End Namespace
