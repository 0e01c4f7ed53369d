' Stand-in for the CAD program: "Host <drawing> <plug-in dll> <command>" opens the drawing as the
' active document, loads the plug-in, creates its IExtensionApplication class and calls Initialize,
' runs the command, keeps the message loop running until the window the command opened is closed,
' then lists the active drawing's layers on standard output and calls Terminate.
Imports System.Reflection
Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices
Imports Teigha.Runtime

Module Host
    Sub Main(Args As String())
        Application.DocumentManager.Open(Args(0))
        ' Like the CAD program, the plug-in's own folder serves the assemblies it brings along.
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, Function(s, e) loadFromPlugInFolder(Args(1), e.Name)
        Dim tTypes() As Type = Assembly.LoadFrom(Args(1)).GetTypes()
        Dim tApp As IExtensionApplication = Activator.CreateInstance(tTypes.First(Function(t) GetType(IExtensionApplication).IsAssignableFrom(t)))
        tApp.Initialize()

        Dim tCommand As MethodInfo = tTypes.SelectMany(Function(t) t.GetMethods()).First(
            Function(m) m.GetCustomAttributes(Of CommandMethodAttribute)().Any(Function(a) a.GlobalName = Args(2)))
        Dim tFormsBefore As Integer = System.Windows.Forms.Application.OpenForms.Count
        tCommand.Invoke(If(tCommand.IsStatic, Nothing, Activator.CreateInstance(tCommand.DeclaringType)), Nothing)
        If System.Windows.Forms.Application.OpenForms.Count > tFormsBefore Then
            System.Windows.Forms.Application.Run(System.Windows.Forms.Application.OpenForms(tFormsBefore))
        End If

        Dim tDatabase As Database = Application.DocumentManager.MdiActiveDocument.Database
        Using tTransaction As Transaction = tDatabase.TransactionManager.StartTransaction()
            Console.WriteLine()
            For Each tId As ObjectId In CType(tTransaction.GetObject(tDatabase.LayerTableId, OpenMode.ForRead), LayerTable)
                If tId.IsErased Then Continue For
                Dim tLayer As LayerTableRecord = tTransaction.GetObject(tId, OpenMode.ForRead)
                Console.WriteLine(tLayer.Name & If(tLayer.IsFrozen, " frozen", " thawed") & If(tDatabase.Clayer.Equals(tId), " current", ""))
            Next
        End Using
        tApp.Terminate()
    End Sub

    Private Function loadFromPlugInFolder(PlugIn As String, AssemblyName As String) As Assembly
        Dim tFile As String = IO.Path.Combine(IO.Path.GetDirectoryName(IO.Path.GetFullPath(PlugIn)), New AssemblyName(AssemblyName).Name & ".dll")
        Return If(IO.File.Exists(tFile), Assembly.LoadFrom(tFile), Nothing)
    End Function
End Module
