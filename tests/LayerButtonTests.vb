Imports System.IO
Imports Teigha.DatabaseServices

Public Class LayerButtonTests
    Inherits PluginTest

    ''' <summary>
    ''' Reads the current layer through ObjectId.GetObject without a transaction, which this stub
    ''' allows.
    ''' </summary>
    Private Function currentLayer(DB As Database) As String
        Return CType(DB.Clayer.GetObject(OpenMode.ForRead, False, False), LayerTableRecord).Name
    End Function

    <Fact>
    Public Sub FreezeThenThaw_ActOnSelectedLayersOfTheActiveDrawing()
        ' The config's template T1.dwg holds the layers 0, AWA, ATU, SWA and XWA.
        writeConfig("Std", "T1.dwg")
        ' The active drawing has only 0, AWA and SWA, with 0 as the current layer.
        Dim tDB As Database = openDrawing("0", "AWA", "SWA")
        Dim tWindow As F_Main = start()

        ' ATU is selected although the drawing lacks it; the test expects AWA and SWA to freeze,
        ' layer 0 to stay thawed, and the click not to fail.
        selectResults(tWindow, "AWA", "SWA", "ATU")
        tWindow.CMD_LayerFreeze.PerformClick()
        Assert.True(layer(tDB, "AWA").IsFrozen)
        Assert.True(layer(tDB, "SWA").IsFrozen)
        Assert.False(layer(tDB, "0").IsFrozen)
        tWindow.CMD_LayerThaw.PerformClick()
        Assert.False(layer(tDB, "AWA").IsFrozen)
        Assert.False(layer(tDB, "SWA").IsFrozen)
    End Sub

    <Fact>
    Public Sub Create_AddsMissingLayersWithTheTemplatesDefinition()
        writeConfig("Std", "T1.dwg")
        Dim tDB As Database = openDrawing("0", "AWA")
        Dim tWindow As F_Main = start()

        ' ATU is missing from the drawing, while AWA already exists there.
        selectResults(tWindow, "ATU", "AWA")
        tWindow.CMD_LayerCreate.PerformClick()
        ' the template holds ATU;True;3;35;40;DASHED;False;True
        Dim tATU As LayerTableRecord = layer(tDB, "ATU")
        ' Each expected value comes from the template's ATU line: colour 3, line weight 35,
        ' transparency 40, DASHED, not plottable, off, and frozen from its second field.
        Assert.Equal({"3", "35", "40", "DASHED", "False", "True", "True"},
                     {tATU.ColorIndex.ToString, tATU.LineWeight.ToString, tATU.Transparency.ToString, tATU.LinetypeName, tATU.IsPlottable.ToString, tATU.IsOff.ToString, tATU.IsFrozen.ToString})
        ' The first cell of the ATU result row is expected to turn True once the layer exists.
        Assert.True(CBool(resultRow(tWindow, "ATU").Cells(0).Value))
        Assert.Equal("", shownMessages())
    End Sub

    <Fact>
    Public Sub Create_WithoutReadableTemplate_UsesDefaultsAndShowsMessage()
        Dim tDir As String = writeConfig("Std", "T1.dwg")
        Dim tDB As Database = openDrawing("0")
        Dim tWindow As F_Main = start()

        selectResults(tWindow, "ATU")
        ' The template is overwritten after start, so it only becomes unreadable when Create reads
        ' it; the single field of this line cannot fill the eight that fromLine reads.
        File.WriteAllText(Path.Combine(tDir, "T1.dwg"), "not a drawing")
        tWindow.CMD_LayerCreate.PerformClick()
        Dim tATU As LayerTableRecord = layer(tDB, "ATU")
        ' With no template, the expected defaults are colour 7, line weight -1, transparency 0, no
        ' linetype, plottable, on and thawed.
        Assert.Equal({"7", "-1", "0", "", "True", "False", "False"},
                     {tATU.ColorIndex.ToString, tATU.LineWeight.ToString, tATU.Transparency.ToString, tATU.LinetypeName, tATU.IsPlottable.ToString, tATU.IsOff.ToString, tATU.IsFrozen.ToString})
        Assert.Contains("Error getting/reading TemplateFile", shownMessages())
    End Sub

    <Fact>
    Public Sub SetCurrent_MakesTheOneSelectedLayerCurrent()
        writeConfig("Std", "T1.dwg")
        Dim tDB As Database = openDrawing("0", "AWA")
        Dim tWindow As F_Main = start()

        selectResults(tWindow, "AWA")
        tWindow.CMD_LayerSetCurrent.PerformClick()
        Assert.Equal("AWA", currentLayer(tDB))
    End Sub

    <Fact>
    Public Sub SetCurrent_NoneSeveralOrMissingLayer_ShowsMessageAndChangesNothing()
        writeConfig("Std", "T1.dwg")
        Dim tDB As Database = openDrawing("0", "AWA", "SWA")
        Dim tWindow As F_Main = start()

        ' The cases are no selection, two layers, and one layer missing from the drawing;
        ' shownMessages closes each window, so each round checks only its own message.
        For Each tCase As Tuple(Of String(), String) In {Tuple.Create(New String() {}, "No Layer or more than one Layer selected"),
                                                        Tuple.Create({"AWA", "SWA"}, "No Layer or more than one Layer selected"),
                                                        Tuple.Create({"ATU"}, "Layer 'ATU' does not exist in Active-Drawing")}
            selectResults(tWindow, tCase.Item1)
            tWindow.CMD_LayerSetCurrent.PerformClick()
            Assert.Contains(tCase.Item2, shownMessages())
            ' The current layer stays 0 in every case.
            Assert.Equal("0", currentLayer(tDB))
        Next
    End Sub
End Class
