Imports System.IO
Imports TORTERIO.TORTERIOTools

''' <summary>
''' Each test starts from an emptied config base, so the folders written here are the only ones
''' present.
''' </summary>
Public Class DBAccessTests
    Inherits PluginTest

    <Fact>
    Public Sub ReadsGroupTablesByPaddedIndex_NameTableWhateverItsCase_SkipsFilesWithoutTwoTables()
        Dim tDir As String = writeConfig("Db")
        ' The name table is rewritten with its table name in lower case, and the test expects it
        ' to be found all the same.
        writeTable(tDir, "T_LayerNameComplete.xml", "t_layernamecomplete", {"AWA", "", "", "", ""})
        writeTable(tDir, "T_LayGr_Part12.xml", "T_LayGr_Part12", {"X", "", "", "", ""})
        ' This file holds the group table without the info table before it, so index 3 is expected
        ' to give Nothing.
        File.WriteAllText(Path.Combine(tDir, "T_LayGr_Part03.xml"), "<ObmeTro><T_LayGr_Part03><LayerPartSTR>X</LayerPartSTR></T_LayGr_Part03></ObmeTro>")

        Dim tDB As New DBAccess(tDir)
        Assert.True(tDB.isValid)
        ' The index is padded to two digits, so 1 is expected to find T_LayGr_Part01 and 12 to
        ' find T_LayGr_Part12.
        Assert.Equal("T_LayGr_Part01", tDB.getTable_LayerGroupByIndex(1).TableName)
        Assert.Equal("T_LayGr_Part12", tDB.getTable_LayerGroupByIndex(12).TableName)
        Assert.Null(tDB.getTable_LayerGroupByIndex(3))
        Assert.Equal("AWA", tDB.getTable_LayerNameComplete().Rows(0)("LayerPartSTR"))
    End Sub

    <Fact>
    Public Sub FolderWithoutTablesOrMissing_IsInvalidAndLeavesAnError()
        ' The first folder exists but is empty; the second is never created.
        For Each tDir As String In {Directory.CreateDirectory(Path.Combine(ConfigBase, "Empty")).FullName, Path.Combine(ConfigBase, "Missing")}
            ' The mark is taken before each construction, so the check below sees only the
            ' messages that this constructor left.
            Dim tMark As Long = TORTERIOMessaging.MessagesLastID(TORTERIOMessaging.MsgTypes.All)
            Assert.False(New DBAccess(tDir).isValid)
            Assert.True(TORTERIOMessaging.MessagesErrOccured(tMark))
        Next
    End Sub

    <Fact>
    Public Sub ConfigDirectory_NeedsGroupOneAndNameTable()
        Dim tDir As String = writeConfig("Cfg")
        Assert.True(DBAccess.isDBConfigDirectory(tDir))
        ' Removing group one alone is enough to fail the check, although the name table is still
        ' there.
        File.Delete(Path.Combine(tDir, "T_LayGr_Part01.xml"))
        Assert.False(DBAccess.isDBConfigDirectory(tDir))
        Assert.False(DBAccess.isDBConfigDirectory(Path.Combine(ConfigBase, "Missing")))
    End Sub

    <Fact>
    Public Sub Messages_WarningsAreNoErrors_LastIDPerType()
        ' IDs are the list count plus one and the shown code never clears the list, so with 4
        ' messages the mark is 4, the warning gets 5 and the next message gets 6.
        Dim tMark As Long = TORTERIOMessaging.MessagesLastID(TORTERIOMessaging.MsgTypes.All)
        TORTERIOMessaging.MessageAdd("careful", "test", Nothing, TORTERIOMessaging.MsgTypes.Warning, False, Nothing)
        Dim tWarning As Long = TORTERIOMessaging.MessagesLastID(TORTERIOMessaging.MsgTypes.All)
        Assert.True(tWarning > tMark)
        Assert.False(TORTERIOMessaging.MessagesErrOccured(tMark))
        ' MsgTypes.All used as a type counts as an error, because only Warning is left out.
        TORTERIOMessaging.MessageAdd("failed", "test", Nothing, TORTERIOMessaging.MsgTypes.All, False, Nothing)
        Assert.True(TORTERIOMessaging.MessagesErrOccured(tMark))
        ' The message of type All is not a warning, so the newest warning ID stays at tWarning.
        Assert.Equal(tWarning, TORTERIOMessaging.MessagesLastID(TORTERIOMessaging.MsgTypes.Warning))
    End Sub
End Class
