Imports Teigha.Runtime

Public Class LayerStrukturDialogLoad
	Private Shared pAppFormObj As F_Main = Nothing

	Friend Shared ReadOnly Property AppFormObj As F_Main
		Get
			Return pAppFormObj
		End Get
	End Property


    '======================================================================
    'Section for initializing ObmeTro
    Partial Public Class LayerStrukturDialogInitialize
        Implements IExtensionApplication
        Public Sub Initialize() Implements IExtensionApplication.Initialize
			' Marks the current end of the message list, so only messages added during this
			' Initialize are checked below.
			Dim mymsgid As Long

			'store lastid
			mymsgid = TORTERIOTools.TORTERIOMessaging.MessagesLastID(TORTERIOTools.TORTERIOMessaging.MsgTypes.All)

            ''======================================================================
            ''Connecting to Acad
            If TORTERIOAcadConn.TORTERIOAcConn.AcConnect = False Then
                TORTERIOTools.TORTERIOMessaging.MessageAdd("Could not initialize ObmeTro (TORTERIOAcConn)", "TORTERIO.ObmeTro.LayerStrukturDialogLoad.LayerStrukturDialogInitialize.Initialize", Nothing, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
            Else
                ' set default TORTERIOAcadAppsPath 
                Dim rPath1 As String = System.Reflection.Assembly.GetExecutingAssembly().Location
                ' Strips the file name, then two more folders, so the stored path is three levels
                ' above the assembly file: "C:\A\B\C\D\X.dll" gives "C:\A\B". Each step needs the
                ' platform's directory separator to be present.
                Dim rPath2 As String = Left(rPath1, rPath1.LastIndexOf(IO.Path.DirectorySeparatorChar))
                Dim rPath3 As String = Left(rPath2, rPath2.LastIndexOf(IO.Path.DirectorySeparatorChar))
                Dim rPath4 As String = Left(rPath3, rPath3.LastIndexOf(IO.Path.DirectorySeparatorChar))
                ' The trailing backslash lets callers append a file or folder name directly.
                My.Settings.TORTERIOAcadAppsPath = rPath4 & "\"

				' Announces loading only when no error has been logged since the mark.
				If TORTERIOTools.TORTERIOMessaging.MessagesErrOccured(mymsgid) = False Then TORTERIOAcadConn.TORTERIOAcConn.AcSendMessage("Loading ObmeTro-Modules:", True, False, True)
            End If
            ''======================================================================

			If TORTERIOTools.TORTERIOMessaging.MessagesErrOccured(mymsgid) = True Then
				TORTERIOTools.TORTERIOMessaging.MessagesShow(mymsgid, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, Nothing, False, False, False)
				' Runs the same cleanup as an unload when start-up reported errors.
				Terminate()
			End If
        End Sub

        Public Sub Terminate() Implements IExtensionApplication.Terminate
            myFinalize()
        End Sub
    End Class


    '===================================================================================================================================================
    'Initialize Module Commands
    Public Class LayerStrukturDialogCommands
		Private Shared firstLoadActive As Boolean = True

		''' <summary>
		''' Opens the window modeless, a new one on the first call or when the last one was closed,
		''' and shows the errors its loading reported.
		''' </summary>
		<CommandMethod("OBMETRO")>
		Public Sub OBMETRO()
			Dim tMsgID As Long = TORTERIOTools.TORTERIOMessaging.MessagesLastID(TORTERIOTools.TORTERIOMessaging.MsgTypes.All)
			If firstLoadActive OrElse pAppFormObj.IsDisposed Then pAppFormObj = New F_Main
			firstLoadActive = False
			pAppFormObj.Show()
			If TORTERIOTools.TORTERIOMessaging.MessagesErrOccured(tMsgID) Then TORTERIOTools.TORTERIOMessaging.MessagesShow(tMsgID, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, Nothing, False, False, False)
		End Sub
	End Class

	''' <summary>
	''' Closes the window when one is open.
	''' </summary>
	Friend Shared Sub myFinalize()
		If Not pAppFormObj Is Nothing AndAlso Not pAppFormObj.IsDisposed Then pAppFormObj.Close()
	End Sub

End Class
