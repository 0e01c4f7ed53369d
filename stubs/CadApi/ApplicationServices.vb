' Stand-in for the CAD program's Bricscad.ApplicationServices and Bricscad.EditorInput API: the
' document manager with its active document, and a command line that writes to standard output.
' Only what the plug-in and the host call.
Imports Teigha.DatabaseServices

Namespace Bricscad.ApplicationServices

    Public NotInheritable Class Application
        Public Shared ReadOnly Property DocumentManager As New DocumentCollection
    End Class

    Public Class DocumentCollection
        Public Property MdiActiveDocument As Document

        ' Reads the drawing and makes it the active document.
        Public Function Open(FileName As String) As Document
            Dim tDatabase As New Database(False, False)
            tDatabase.ReadDwgFile(FileName, FileOpenMode.OpenForReadAndReadShare, False, Nothing)
            MdiActiveDocument = New Document(tDatabase)
            Return MdiActiveDocument
        End Function
    End Class

    Public Class Document
        ' The host closes no document, so this is never raised and IsDisposed stays False.
        Public Event CloseWillStart As EventHandler
        Public ReadOnly Property IsDisposed As Boolean
        Public ReadOnly Property Database As Database
        Public ReadOnly Property Editor As New EditorInput.Editor

        Friend Sub New(Db As Database)
            Database = Db
        End Sub

        Public ReadOnly Property TransactionManager As TransactionManager
            Get
                Return Database.TransactionManager
            End Get
        End Property

        Public Function LockDocument() As DocumentLock
            Return New DocumentLock
        End Function
    End Class

    ' The host runs one command at a time, so a lock has nothing to hold off.
    Public Class DocumentLock
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace

Namespace Bricscad.EditorInput

    Public Class Editor
        Public Sub WriteMessage(Message As String)
            Console.Write(Message)
        End Sub

        Public Sub PostCommandPrompt()
            Console.Write(vbLf & "Command: ")
        End Sub
    End Class

End Namespace
