Imports System.IO
Imports System.Reflection

Public Class WindowTests
    Inherits PluginTest

    ''' <summary>
    ''' Sorts the item texts before joining them with commas, so the assertions do not depend on the
    ''' combo's own item order; an empty combo yields an empty string.
    ''' </summary>
    Private Function items(Combo As ComboBox) As String
        Return String.Join(",", Combo.Items.Cast(Of String)().OrderBy(Function(s) s))
    End Function

    Private Function group(Window As F_Main, Index As Integer) As UC_LayerGroup
        ' Group panels are addressed by their position in the panel container; the cast throws if
        ' the control at that index is not a layer group panel.
        Return CType(Window.PAN_LayerGroups.Controls(Index), UC_LayerGroup)
    End Function

    ' The part of the group grid's current row.
    Private Function currentPart(Window As F_Main, Index As Integer) As String
        ' Column 0 of the part grid holds the part code; this throws if the grid has no current
        ' row.
        Return group(Window, Index).DGV_LayerParts.CurrentRow.Cells(0).Value.ToString
    End Function

    ' Raises a protected event raiser of a control, as the user's key or mouse does.
    Private Sub raise(Control As Control, Raiser As String, Args As EventArgs)
        ' The protected method is looked up on Control and invoked through reflection, which
        ' dispatches to the control's override, so a grid handles the mouse events as if the user
        ' had produced them. A misspelled name makes GetMethod return Nothing, and the call then
        ' fails.
        GetType(Control).GetMethod(Raiser, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Control, {Args})
    End Sub

    Private Sub typeFilter(Panel As UC_LayerGroup, Text As String)
        Panel.TXT_Filter.Text = Text
        ' Sets the filter text, then raises a key up event the way typing would. The key code only
        ' completes the event arguments and is not the typed text.
        raise(Panel.TXT_Filter, "OnKeyUp", New KeyEventArgs(Keys.A))
    End Sub

    <Fact>
    Public Sub ConfigCombo_ListsConfigFolders_PreselectsLastUsed_FillsTemplates()
        writeConfig("Std", "T1.dwg", "T2.dwg")
        writeConfig("Other", "O.dwg", "T2.dwg")
        ' The folder keeps its templates but loses this table, and the test expects such a folder
        ' to be left out of the config list.
        File.Delete(Path.Combine(writeConfig("NoConfig", "N.dwg"), "T_LayerNameComplete.xml"))
        Settings.ConfigDB_SubDirNameLast = "Other"
        Settings.ConfigDB_SubDirTemplateDwg = "T2.dwg"
        openDrawing("0")
        Dim tWindow As F_Main = start()

        Assert.Equal("Other,Std", items(tWindow.COMB_ConfigDB_SubDirName))
        Assert.Equal("Other", tWindow.COMB_ConfigDB_SubDirName.Text)
        ' Only the templates of the preselected config are offered. The stored template name is
        ' selected because that config contains it.
        Assert.Equal("O.dwg,T2.dwg", items(tWindow.COMB_TemplateDrawing))
        Assert.Equal("T2.dwg", tWindow.COMB_TemplateDrawing.Text)
        tWindow.COMB_ConfigDB_SubDirName.SelectedItem = "Std"
        Assert.Equal("T1.dwg,T2.dwg", items(tWindow.COMB_TemplateDrawing))
        ' T2.dwg exists in both configs, so the template choice survives the change of config.
        Assert.Equal("T2.dwg", tWindow.COMB_TemplateDrawing.Text)
    End Sub

    <Fact>
    Public Sub ChoosingTemplate_BuildsGroupPanelsAndListsMatchingLayers()
        writeConfig("Std", "T1.dwg")
        openDrawing("0", "AWA")
        Dim tWindow As F_Main = start()

        Assert.Equal(2, tWindow.PAN_LayerGroups.Controls.Count)
        ' Result names combine one part from each group panel, for example S from the first panel
        ' and WA from the second give SWA.
        Assert.Equal("ATU,AWA,SWA", resultNames(tWindow))
        Dim tRow As DataGridViewRow = resultRow(tWindow, "AWA")
        ' Column 0 is checked only for names the open drawing already has as layers, here AWA.
        Assert.True(CBool(tRow.Cells(0).Value))
        Assert.False(CBool(resultRow(tWindow, "ATU").Cells(0).Value))
        ' Column 2 joins the short descriptions of the parts with "  |  ", and column 3 puts the
        ' long descriptions on separate lines.
        Assert.Equal("Architektur  |  Wand", tRow.Cells(2).Value)
        Assert.Equal("Architektur lang" & vbCrLf & "Wand lang", tRow.Cells(3).Value)
        Assert.Equal("", shownMessages())
    End Sub

    <Fact>
    Public Sub GroupPanel_FilterAndChecks_RefreshResults()
        writeConfig("Std", "T1.dwg")
        openDrawing("0")
        Dim tWindow As F_Main = start()
        Dim tParts As UC_LayerGroup = group(tWindow, 1)

        ' "w*" keeps the parts whose code starts with W. "tür" keeps only ATU. "Wan" is a prefix
        ' of the description Wand, yet it keeps nothing, so a term without a wildcard is not
        ' matched by prefix.
        typeFilter(tParts, "w*")
        Assert.Equal("AWA,SWA", resultNames(tWindow))
        typeFilter(tParts, "tür")
        Assert.Equal("ATU", resultNames(tWindow))
        typeFilter(tParts, "Wan")
        Assert.Equal("", resultNames(tWindow))
        typeFilter(tParts, "")
        Assert.Equal("ATU,AWA,SWA", resultNames(tWindow))

        tParts.CMD_UncheckAll.PerformClick()
        Assert.Equal("", resultNames(tWindow))
        tParts.CMD_CheckAll.PerformClick()
        Assert.Equal("ATU,AWA,SWA", resultNames(tWindow))

        ' a click on the check box of the part WA
        Dim tGrid As DataGridView = tParts.DGV_LayerParts
        ' Column 1 is the check box column of the part grid. The row is found by the part code in
        ' column 0, and the click goes to the middle of its cell.
        Dim tCell As System.Drawing.Rectangle = tGrid.GetCellDisplayRectangle(1, tGrid.Rows.Cast(Of DataGridViewRow)().First(Function(r) r.Cells(0).Value.ToString = "WA").Index, False)
        Dim tClick As New MouseEventArgs(MouseButtons.Left, 1, tCell.X + tCell.Width \ 2, tCell.Y + tCell.Height \ 2, 0)
        ' The full down, click and up sequence is raised so the grid toggles the check box as it
        ' would for a real click.
        raise(tGrid, "OnMouseDown", tClick)
        raise(tGrid, "OnMouseClick", tClick)
        raise(tGrid, "OnMouseUp", tClick)
        Assert.Equal("ATU", resultNames(tWindow))
    End Sub

    <Fact>
    Public Sub LanguageCombo_RebuildsPanelsAndResultsInEnglish()
        writeConfig("Std", "T1.dwg")
        writeBrokenConfig("Broken")
        Settings.ConfigDB_SubDirNameLast = "Std"
        openDrawing("0")
        Dim tWindow As F_Main = start()

        ' an unreadable config chosen and left again leaves Std's panels to rebuild
        tWindow.COMB_ConfigDB_SubDirName.SelectedItem = "Broken"
        tWindow.COMB_ConfigDB_SubDirName.SelectedItem = "Std"
        ' Index 1 is the language whose texts the assertions below expect in English.
        tWindow.COMB_Language.SelectedIndex = 1
        Assert.Equal(2, tWindow.PAN_LayerGroups.Controls.Count)
        Assert.Equal("Door,Wall", String.Join(",", group(tWindow, 1).DGV_LayerParts.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(2).Value)))
        Assert.Equal("Structure  |  Wall", resultRow(tWindow, "SWA").Cells(2).Value)
    End Sub

    <Fact>
    Public Sub SelectingResultRow_SelectsItsPartInEachGroupPanel()
        writeConfig("Std", "T1.dwg")
        openDrawing("0")
        Dim tWindow As F_Main = start()

        ' Moving the current cell of the result grid selects the matching part in every group
        ' panel.
        tWindow.DGV_LayerNamesResult.CurrentCell = resultRow(tWindow, "SWA").Cells(1)
        Assert.Equal("S", currentPart(tWindow, 0))
        Assert.Equal("WA", currentPart(tWindow, 1))
        tWindow.DGV_LayerNamesResult.CurrentCell = resultRow(tWindow, "ATU").Cells(1)
        Assert.Equal("A", currentPart(tWindow, 0))
        Assert.Equal("TU", currentPart(tWindow, 1))
    End Sub

    <Fact>
    Public Sub Closing_SavesSettings_NextStartPreselectsThem()
        writeConfig("Std", "T1.dwg")
        writeConfig("Other", "O1.dwg", "O2.dwg")
        openDrawing("0")
        Dim tWindow As F_Main = start()
        tWindow.COMB_ConfigDB_SubDirName.SelectedItem = "Other"
        tWindow.COMB_TemplateDrawing.SelectedItem = "O2.dwg"
        tWindow.COMB_Language.SelectedIndex = 1
        ' While the window is open, start returns the same window instead of building a new one.
        Assert.Same(tWindow, start())
        tWindow.Close()

        ' Reloading makes the second start read the values that were saved when the window closed.
        Settings.Reload()
        tWindow = start()
        Assert.Equal("Other", tWindow.COMB_ConfigDB_SubDirName.Text)
        Assert.Equal("O2.dwg", tWindow.COMB_TemplateDrawing.Text)
        Assert.Equal("Architecture  |  Wall", resultRow(tWindow, "AWA").Cells(2).Value)
    End Sub

    <Fact>
    Public Sub MissingConfigBase_OrUnreadableTables_LeaveShownMessages()
        Settings.ConfigDB_Directory = "Missing"
        openDrawing("0")
        ' The window is closed right after start. The message about the missing base directory
        ' stays collected for shownMessages.
        start().Close()
        Assert.Contains("No ConfigBaseDir found", shownMessages())

        Settings.ConfigDB_Directory = "ConfigDB"
        writeBrokenConfig("Broken")
        Dim tWindow As F_Main = start()
        Assert.Contains("Error reading/evaluating data in ConfigSubDirectory", shownMessages())
        ' An unreadable config produces an error message and no group panels.
        Assert.Equal(0, tWindow.PAN_LayerGroups.Controls.Count)
    End Sub
End Class
