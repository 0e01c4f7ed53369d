Imports System.IO
Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Writes config folders where Initialize's rule finds them from the tests' copy of the plug-in
''' (three folders above its dll, then ObmeTro\ConfigDB), and starts the plug-in as the host does.
''' </summary>
Friend Module Plugin
    Friend ReadOnly AppsDir As String = Path.GetDirectoryName(Path.GetDirectoryName(Path.GetDirectoryName(GetType(F_Main).Assembly.Location)))
    Friend ReadOnly ConfigBase As String = Path.Combine(AppsDir, "ObmeTro", "ConfigDB")
    Friend ReadOnly Settings As Global.TORTERIO.ObmeTro.My.MySettings = Global.TORTERIO.ObmeTro.My.MySettings.Default
    Friend Const MessagesTitle As String = "ObmeTro - Messages"

    ''' <summary>
    ''' A T_Lay file as the config folders hold it: an info table, then the table itself.
    ''' </summary>
    Friend Sub writeTable(Dir As String, FileName As String, TableName As String, ParamArray Rows()() As String)
        Dim tDS As New DataSet("ObmeTro")
        tDS.Tables.Add("Info").Columns.Add("Description")
        tDS.Tables(0).Rows.Add(TableName)
        Dim tTable As DataTable = tDS.Tables.Add(TableName)
        For Each tColumn As String In {"LayerPartSTR", "DescShort_DE", "DescLong_DE", "DescShort_EN", "DescLong_EN"}
            tTable.Columns.Add(tColumn)
        Next
        For Each tRow As String() In Rows
            tTable.Rows.Add(tRow)
        Next
        tDS.WriteXml(Path.Combine(Dir, FileName))
    End Sub

    ''' <summary>
    ''' A config folder with two groups, parts of one and of two characters, and the templates named,
    ''' each holding the layers 0, AWA, ATU, SWA and XWA.
    ''' </summary>
    Friend Function writeConfig(Name As String, ParamArray Templates() As String) As String
        Dim tDir As String = Directory.CreateDirectory(Path.Combine(ConfigBase, Name)).FullName
        writeTable(tDir, "T_LayerNameComplete.xml", "T_LayerNameComplete", {"AWA", "Architektur Wand", "", "Architecture Wall", ""})
        writeTable(tDir, "T_LayGr_Part01.xml", "T_LayGr_Part01", {"A", "Architektur", "Architektur lang", "Architecture", "Architecture long"},
                   {"S", "Tragwerk", "Tragwerk lang", "Structure", "Structure long"})
        writeTable(tDir, "T_LayGr_Part02.xml", "T_LayGr_Part02", {"WA", "Wand", "Wand lang", "Wall", "Wall long"},
                   {"TU", "Tür", "Tür lang", "Door", "Door long"})
        For Each tTemplate As String In Templates
            File.WriteAllLines(Path.Combine(tDir, tTemplate), {"0;False;7;-3;0;Continuous;True;False", "AWA;False;1;50;0;Continuous;True;False",
                "ATU;True;3;35;40;DASHED;False;True", "SWA;False;5;70;0;Continuous;True;False", "XWA;False;7;-3;0;Continuous;True;False"})
        Next
        Return tDir
    End Function

    ''' <summary>
    ''' A config folder that is listed, but whose tables hold one table each and so can't be read.
    ''' </summary>
    Friend Sub writeBrokenConfig(Name As String)
        For Each tFile As String In Directory.GetFiles(writeConfig(Name, "T1.dwg"), "T_Lay*.xml")
            File.WriteAllText(tFile, "<ObmeTro><T_X><LayerPartSTR>X</LayerPartSTR></T_X></ObmeTro>")
        Next
    End Sub

    ''' <summary>
    ''' Opens a drawing of these thawed layers as the active document; the first is current.
    ''' </summary>
    Friend Function openDrawing(ParamArray Layers() As String) As Database
        Dim tFile As String = Path.Combine(AppsDir, "active.dwg")
        File.WriteAllLines(tFile, Layers.Select(Function(l) l & ";False;7;-3;0;Continuous;True;False"))
        Return Application.DocumentManager.Open(tFile).Database
    End Function

    Friend Function layer(DB As Database, Name As String) As LayerTableRecord
        Return CType(CType(DB.LayerTableId.GetObject(OpenMode.ForRead, False, False), LayerTable)(Name).GetObject(OpenMode.ForRead, False, False), LayerTableRecord)
    End Function

    ''' <summary>
    ''' Loads the plug-in and runs its command, as the host does; returns the window it opened.
    ''' </summary>
    Friend Function start() As F_Main
        Call New LayerStrukturDialogLoad.LayerStrukturDialogInitialize().Initialize()
        Call New LayerStrukturDialogLoad.LayerStrukturDialogCommands().OBMETRO()
        Return LayerStrukturDialogLoad.AppFormObj
    End Function

    ''' <summary>
    ''' The text of the message windows that are open; closes them.
    ''' </summary>
    Friend Function shownMessages() As String
        Dim tForms As List(Of Form) = System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Text = MessagesTitle).ToList()
        Dim tText As String = String.Join(vbLf, tForms.Select(Function(f) f.Controls(0).Text))
        tForms.ForEach(Sub(f) f.Close())
        Return tText
    End Function

    Friend Function resultNames(Window As F_Main) As String
        Return String.Join(",", Window.DGV_LayerNamesResult.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(1).Value.ToString).OrderBy(Function(n) n))
    End Function

    Friend Function resultRow(Window As F_Main, LayerName As String) As DataGridViewRow
        Return Window.DGV_LayerNamesResult.Rows.Cast(Of DataGridViewRow)().First(Function(r) r.Cells(1).Value.ToString = LayerName)
    End Function

    ''' <summary>
    ''' Selects exactly these rows of the results grid.
    ''' </summary>
    Friend Sub selectResults(Window As F_Main, ParamArray LayerNames() As String)
        Window.DGV_LayerNamesResult.ClearSelection()
        For Each tName As String In LayerNames
            resultRow(Window, tName).Selected = True
        Next
    End Sub
End Module

''' <summary>
''' Each test starts from an empty config base and the default settings, and
''' ends with the plug-in unloaded and its windows closed.
''' </summary>
Public MustInherit Class PluginTest
    Implements IDisposable

    Protected Sub New()
        If Directory.Exists(ConfigBase) Then Directory.Delete(ConfigBase, True)
        Directory.CreateDirectory(ConfigBase)
        ' a user who has saved nothing yet: the tests' own user settings folder goes
        For Each tCompany As DirectoryInfo In Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)).GetDirectories()
            For Each tDir As DirectoryInfo In tCompany.GetDirectories("TORTERIOObmeTro.Tests*")
                tDir.Delete(True)
            Next
        Next
        Settings.Reload()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Call New LayerStrukturDialogLoad.LayerStrukturDialogInitialize().Terminate()
        shownMessages()
    End Sub
End Class
