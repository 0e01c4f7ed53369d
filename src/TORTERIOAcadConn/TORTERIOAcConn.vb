Imports Bricscad.ApplicationServices

Namespace Global.TORTERIO.TORTERIOAcadConn

    ''' <summary>
    ''' The plug-in's link to the CAD program and its command line.
    ''' </summary>
    Friend Module TORTERIOAcConn
        ''' <summary>
        ''' True when the CAD program's document manager answers.
        ''' </summary>
        Friend Function AcConnect() As Boolean
            Try
                Return Bricscad.ApplicationServices.Application.DocumentManager IsNot Nothing
            Catch eX As System.Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Writes the text to the active document's command line, with line feeds before and after
        ''' and a new prompt as asked.
        ''' </summary>
        Friend Sub AcSendMessage(Message As String, NewLineBefore As Boolean, NewPrompt As Boolean, NewLineAfter As Boolean)
            Dim tDoc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
            If tDoc Is Nothing Then Exit Sub
            tDoc.Editor.WriteMessage(If(NewLineBefore, vbLf, "") & Message & If(NewLineAfter, vbLf, ""))
            If NewPrompt Then AcSendCommandPrompt()
        End Sub

        ''' <summary>
        ''' Gives the active document's command line a new prompt.
        ''' </summary>
        Friend Sub AcSendCommandPrompt()
            Dim tDoc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
            If Not tDoc Is Nothing Then tDoc.Editor.PostCommandPrompt()
        End Sub
    End Module

End Namespace
