' Stand-in for the CAD program's Teigha.Runtime API: the interface of a plug-in's start class and
' the attribute that marks a command. Only what the plug-in and the host call.
Namespace Teigha.Runtime

    Public Interface IExtensionApplication
        Sub Initialize()
        Sub Terminate()
    End Interface

    <AttributeUsage(AttributeTargets.Method)>
    Public NotInheritable Class CommandMethodAttribute
        Inherits Attribute

        Public ReadOnly Property GlobalName As String

        Public Sub New(GlobalName As String)
            Me.GlobalName = GlobalName
        End Sub
    End Class

End Namespace
