' Builds layer names for the active Bricscad drawing from a configuration folder and a template
' drawing, and lets the user freeze, thaw, create or make current the layers picked from the
' result list. On load the base folder is checked. Selecting a config subfolder then fills the
' template combo, and selecting a template rebuilds the layer groups and the result grid, so
' control runs through the combo change events. The result grid lists each template layer that
' every layer group accepts at its character offset, flagged by whether the active drawing already
' has it. Work on the active drawing uses one document, lock and transaction held in fields and
' set up by connectToActiveDrawing; the transaction stays open until releaseActiveDrawing commits
' or discards it.
Imports System.Collections.ObjectModel
Imports Teigha.DatabaseServices
Public Class F_Main
    ''' <summary>
    ''' True only while F_Main_Load runs. The language and resize handlers check it, so setting the
    ''' saved language index during load does not rebuild the layer groups before a config folder is
    ''' chosen.
    ''' </summary>
    Private pFormIsLoading As Boolean = False
    Private pLayerControls As Collection = Nothing
    Private pLastCheckAction As Integer = -1
    ''' <summary>
    ''' Full path of the config base folder; stays empty when the folder was not found at load, and
    ''' every path built from the combos starts from it.
    ''' </summary>
    Private pConfigBaseDir As String = ""
    ''' <summary>
    ''' Config data of the selected subfolder; createStructure030 replaces it only when the folder
    ''' path changes and finalizes the old one first, and the form finalizes it on closing.
    ''' </summary>
    Private pDbAccess As DBAccess = Nothing
    '
    Private WithEvents pAcadDoc As Bricscad.ApplicationServices.Document = Nothing
    ''' <summary>
    ''' Lock on pAcadDoc, held only when a connect asked for it and released by
    ''' releaseActiveDrawing.
    ''' </summary>
    Private pAcadDocLock As Bricscad.ApplicationServices.DocumentLock = Nothing
    ''' <summary>
    ''' The single open transaction on the active drawing; connectToActiveDrawing reuses it while it
    ''' exists, and getLayers reads the active layer table through it, so a connect must come before
    ''' those reads.
    ''' </summary>
    Private pTrAct As Transaction = Nothing

    ''' <summary>
    ''' Restores the language choice and checks the config base folder. When the folder is found,
    ''' createStructure010 fills the subfolder combo, whose change event cascades into the template
    ''' combo and the layer structure while pFormIsLoading is still True.
    ''' </summary>
    Private Sub F_Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        pFormIsLoading = True
        ' Setting the index raises COMB_Language_SelectedIndexChanged right away, which only
        ' stores the setting because pFormIsLoading is True.
        Me.COMB_Language.SelectedIndex = My.Settings.Language_CombListIndex
        '
        Dim tString As String = My.Computer.FileSystem.CombinePath(My.Settings.TORTERIOAcadAppsPath, "ObmeTro")
        tString = My.Computer.FileSystem.CombinePath(tString, My.Settings.ConfigDB_Directory)
        If My.Computer.FileSystem.DirectoryExists(tString) Then
            pConfigBaseDir = tString
            Me.createStructure010()
        Else
            TORTERIOTools.TORTERIOMessaging.MessageAdd("No ConfigBaseDir found ('" & tString & "'), exiting application",
                     "TORTERIO.ObmeTro.F_Main.F_Main_Load", Nothing, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
        End If

        ' Cleared only after the whole combo event cascade has run, so the resize and language
        ' handlers stay quiet throughout it.
        pFormIsLoading = False
    End Sub

    ''' <summary>
    ''' Finalizes the config data and each layer group control, discards any open transaction on the
    ''' drawing without committing, and saves the settings.
    ''' </summary>
    Private Sub F_Main_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not pDbAccess Is Nothing Then pDbAccess.myFinalize()
        If Me.PAN_LayerGroups.Controls.Count > 0 Then
            For Each tUC As UC_LayerGroup In Me.PAN_LayerGroups.Controls
                tUC.myFinalize()
            Next
        End If
        '
        releaseActiveDrawing(False)
        ' Persists the language index, last subfolder and template name stored by the combo
        ' handlers.
        My.Settings.Save()

    End Sub

    ''' <summary>
    ''' Returns True only when the subfolder combo ended up with at least one entry; F_Main_Load
    ''' does not use the result.
    ''' </summary>
    Private Function createStructure010() As Boolean
        createStructure010 = False

        If My.Computer.FileSystem.DirectoryExists(pConfigBaseDir) = False Then
            TORTERIOTools.TORTERIOMessaging.MessageAdd("No ConfigBaseDir does not exist '" & pConfigBaseDir & "'",
                     "TORTERIO.ObmeTro.F_Main.createStructure010", Nothing, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
            Exit Function
        End If

        'fill combo ConfigSubDirectories

        If Me.createStructure020_fillComboConfigSubDirs Then createStructure010 = True

    End Function

    ''' <summary>
    ''' Lists the top-level subfolders of the base folder that DBAccess.isDBConfigDirectory accepts,
    ''' by folder name only, and preselects the one saved as ConfigDB_SubDirNameLast, else the
    ''' first. Returns True when at least one subfolder was listed.
    ''' </summary>
    Private Function createStructure020_fillComboConfigSubDirs() As Boolean
        ' Clearing resets SelectedIndex to -1, so setting any index below raises
        ' SelectedIndexChanged and starts filling the template combo.
        Me.COMB_ConfigDB_SubDirName.Items.Clear()

        'collection of names
        Dim tColl As New Collection

        'add items from file-system

        If My.Computer.FileSystem.DirectoryExists(pConfigBaseDir) Then
            'fill collection
            Dim tList As ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetDirectories(
                pConfigBaseDir, FileIO.SearchOption.SearchTopLevelOnly, "*")
            ' found directories
            If Not tList Is Nothing AndAlso tList.Count > 0 Then
                'add directory names to list
                For Each tDirName As String In tList
                    ' Full paths are tested but only the last path segment is kept, because later
                    ' paths are rebuilt by joining pConfigBaseDir with the combo text.
                    If DBAccess.isDBConfigDirectory(tDirName) Then
                        tColl.Add(My.Computer.FileSystem.GetFileInfo(tDirName).Name)
                    End If
                    '
                Next
            End If
        End If

        ' With no accepted subfolder the combo stays empty, no change event fires, and the
        ' template combo and layer groups are left as they were.
        If tColl.Count > 0 Then
            'copy to combo and determine index of last selected item from saved settings
            Dim tIndexCur As Integer = 0
            For Each tName As String In tColl
                Me.COMB_ConfigDB_SubDirName.Items.Add(tName)
                ' If the saved name appears, its position is used; for example, items A, B and C
                ' with B saved give index 1. Without a match, index 0 is chosen.
                If tName = My.Settings.ConfigDB_SubDirNameLast Then tIndexCur = COMB_ConfigDB_SubDirName.Items.Count - 1
            Next
            'select combo
            If Me.COMB_ConfigDB_SubDirName.Items.Count > 0 Then COMB_ConfigDB_SubDirName.SelectedIndex = tIndexCur
        Else
            TORTERIOTools.TORTERIOMessaging.MessageAdd("Failure getting Config-SubDirs within '" & pConfigBaseDir & "'",
                    "TORTERIO.ObmeTro.F_Main.createStructure020_fillComboConfigSubDirs", Nothing, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
        End If


        createStructure020_fillComboConfigSubDirs = Me.COMB_ConfigDB_SubDirName.Items.Count > 0
    End Function

    ''' <summary>
    ''' Rebuilds the layer group controls for the selected subfolder. A new DBAccess is made only
    ''' when the folder path differs from the current one. The groups are rebuilt when the DB is new
    ''' or ResetAnyway is set, so a language change can redraw them over the same config. Returns
    ''' False when the folder is missing, its data is invalid or no group could be built.
    ''' </summary>
    Private Function createStructure030_fillLayerstructure(Optional ResetAnyway As Boolean = False) As Boolean
        createStructure030_fillLayerstructure = True
        'Determine ConfigSubDirectory
        Dim tFullName = My.Computer.FileSystem.CombinePath(pConfigBaseDir, Me.COMB_ConfigDB_SubDirName.Text)
        ' A missing folder only logs and returns False, leaving the current groups and pDbAccess
        ' in place.
        If My.Computer.FileSystem.DirectoryExists(tFullName) Then
            'if DBaccess is Nothing
            ' or tFullname <> DBaccess.getConfigDirName Then
            Dim tNewDB As Boolean = False
            If pDbAccess Is Nothing OrElse pDbAccess.getConfigDirName <> tFullName Then
                If Not pDbAccess Is Nothing Then pDbAccess.myFinalize()
                Dim tDBAcc As New DBAccess(tFullName)
                If Not tDBAcc Is Nothing AndAlso tDBAcc.isValid Then
                    pDbAccess = tDBAcc
                    tNewDB = True
                Else
                    TORTERIOTools.TORTERIOMessaging.MessageAdd("Error reading/evaluating data in ConfigSubDirectory '" & tFullName & "'",
                    "TORTERIO.ObmeTro.F_Main.createStructure030_fillLayerstructure", Nothing, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
                    createStructure030_fillLayerstructure = False
                    ' The finalized one is dropped, so that choosing its folder again reads it anew.
                    pDbAccess = Nothing
                End If
            End If
            ' With an unchanged folder and no reset, the existing groups are kept untouched.
            If Not pDbAccess Is Nothing AndAlso (tNewDB OrElse ResetAnyway) Then
                ' Layout is suspended while controls are removed and added, and resumed once the
                ' panel is filled.
                Me.PAN_LayerGroups.SuspendLayout()
                ' Removes the first control until none remain; each one's change handler is
                ' detached before its group is finalized, so its events no longer call
                ' LayerGroupContentChanged.
                Do Until PAN_LayerGroups.Controls.Count = 0
                    Dim tUC As UC_LayerGroup = PAN_LayerGroups.Controls(0)
                    RemoveHandler tUC.LayerGroup.LayerGroup_Changed, AddressOf LayerGroupContentChanged
                    PAN_LayerGroups.Controls.RemoveAt(0)
                    tUC.LayerGroup.myFinalize()
                    tUC.Dispose()
                Loop
                ' Group IDs are tried from 1 upward and the first invalid one ends the search, so
                ' only consecutive IDs count; for example, valid groups 1, 2 and 4 yield only 1
                ' and 2. At most 99 groups are built.
                For tLayerGroup_ID As Integer = 1 To 99
                    ' Each group receives the panel and the config; the panel's control count
                    ' after the loop decides success below.
                    Dim tLG As New LayerGroup(Me.PAN_LayerGroups, pDbAccess, tLayerGroup_ID)
                    If tLG.isValid Then
                        AddHandler tLG.LayerGroup_Changed, AddressOf LayerGroupContentChanged
                    Else
                        ' The invalid group is finalized and dropped without a handler ever being
                        ' attached.
                        tLG.myFinalize()
                        tLG = Nothing
                        Exit For
                    End If
                Next
                ' No controls on the panel means that not even group 1 was valid.
                If PAN_LayerGroups.Controls.Count = 0 Then
                    TORTERIOTools.TORTERIOMessaging.MessageAdd("Error evaluating data in ConfigSubDirectory '" & tFullName & "'",
                    "TORTERIO.ObmeTro.F_Main.createStructure030_fillLayerstructure", Nothing, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
                    createStructure030_fillLayerstructure = False
                End If
                Me.PAN_LayerGroups.ResumeLayout()
            End If

        Else
            TORTERIOTools.TORTERIOMessaging.MessageAdd("Error accessing ConfigSubDirectory '" & tFullName & "'",
                "TORTERIO.ObmeTro.F_Main.createStructure030_fillLayerstructure", Nothing, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
            createStructure030_fillLayerstructure = False
        End If

    End Function

    ''' <summary>
    ''' Lists the .dwg files at the top level of the selected subfolder by file name and preselects
    ''' the one saved as ConfigDB_SubDirTemplateDwg, else the first. That selection raises the
    ''' template combo event, which rebuilds the layer structure. Returns True when at least one
    ''' drawing was listed.
    ''' </summary>
    Private Function createStructure031_fillComboTemplateDWG() As Boolean
        Me.COMB_TemplateDrawing.Items.Clear()

        'Determine ConfigSubDirectory
        Dim tFullName = My.Computer.FileSystem.CombinePath(pConfigBaseDir, Me.COMB_ConfigDB_SubDirName.Text)
        If My.Computer.FileSystem.DirectoryExists(tFullName) Then
            Dim tList As Collections.ObjectModel.ReadOnlyCollection(Of String) =
                    My.Computer.FileSystem.GetFiles(tFullName,
                        FileIO.SearchOption.SearchTopLevelOnly, "*.dwg")
            If Not tList Is Nothing AndAlso tList.Count > 0 Then
                Dim tDWGname As String
                Dim tIndexBefore As Integer = 0
                For Each tDWG_Name As String In tList
                    tDWGname = My.Computer.FileSystem.GetFileInfo(tDWG_Name).Name
                    Me.COMB_TemplateDrawing.Items.Add(tDWGname)
                    ' A later match overrides an earlier one; with no match, index 0 stays.
                    If tDWGname = My.Settings.ConfigDB_SubDirTemplateDwg Then tIndexBefore = Me.COMB_TemplateDrawing.Items.Count - 1
                Next
                If Me.COMB_TemplateDrawing.Items.Count > 0 Then Me.COMB_TemplateDrawing.SelectedIndex = tIndexBefore
            Else
                TORTERIOTools.TORTERIOMessaging.MessageAdd("Error getting Template-Drawings within ConfigSubDirectory '" & tFullName & "'",
                    "TORTERIO.ObmeTro.F_Main.createStructure031_fillComboTemplateDWG", Nothing, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
            End If

        Else
            TORTERIOTools.TORTERIOMessaging.MessageAdd("Error accessing ConfigSubDirectory '" & tFullName & "'",
                "TORTERIO.ObmeTro.F_Main.createStructure031_fillComboTemplateDWG", Nothing, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
        End If

        createStructure031_fillComboTemplateDWG = Me.COMB_TemplateDrawing.Items.Count > 0
    End Function

    ''' <summary>
    ''' Fills the result grid with the template layers whose names every layer group accepts,
    ''' together with the joined group texts. Nothing is listed when there are no groups or the
    ''' template yields no layers.
    ''' </summary>
    Private Function createStructure040_fillLayerResults() As Boolean
        Me.DGV_LayerNamesResult.Rows.Clear()

        If Me.PAN_LayerGroups.Controls.Count > 0 Then
            'get layer-names from template-DWG
            Dim tColl As Collection = Me.getLayersFromTemplate()
            If Not tColl Is Nothing AndAlso tColl.Count > 0 Then
                For Each tObj As Object In tColl
                    ' Each entry from getLayers is an object array holding the layer name and
                    ' whether the active drawing already has that layer.
                    Dim tLayerName As String = CType(tObj, Object())(0).ToString
                    Dim tIsUsed As Boolean = CBool(CType(tObj, Object())(1))
                    'get layernames from layergroups
                    Dim tMatch As Boolean = True
                    ' Offset of the current group's slice within the layer name; it starts at 0
                    ' here and grows by each group's LayerGroupCharCount. For example, groups of 2
                    ' and 3 characters are asked at offsets 0 and 2.
                    Dim tCharPos As Integer = 0
                    Dim tNameShort As String = ""
                    Dim tNameLong As String = ""
                    For Each tLG As UC_LayerGroup In Me.PAN_LayerGroups.Controls
                        Dim tLGshort As String = ""
                        Dim tLGlong As String = ""
                        ' The first group that rejects the name drops the whole layer from the
                        ' list.
                        If tLG.LayerMatches(tLayerName, tCharPos, tLGshort, tLGlong) Then
                            ' Short texts are joined with a five-character separator and long
                            ' texts with a line break, each placed in front, so the first
                            ' separator is stripped when the row is added.
                            tNameShort = tNameShort & "  |  " & tLGshort
                            tNameLong = tNameLong & vbCrLf & tLGlong
                        Else
                            tMatch = False
                            Exit For
                        End If
                        tCharPos += tLG.LayerGroupCharCount
                    Next
                    If tMatch Then
                        ' Mid from 6 skips the leading "  |  " and Mid from 3 skips the leading
                        ' CrLf; for example, "  |  A  |  B" becomes "A  |  B". Column 0 holds the
                        ' in-drawing flag and column 1 the layer name.
                        Me.DGV_LayerNamesResult.Rows.Add(tIsUsed, tLayerName, Mid(tNameShort, 6), Mid(tNameLong, 3))
                    End If
                Next
                'add tooltip-text to column 3
                For Each tRow As DataGridViewRow In Me.DGV_LayerNamesResult.Rows
                    ' The long text in column 3 becomes the tooltip of the short text in column 2.
                    tRow.Cells(2).ToolTipText = tRow.Cells(3).Value.ToString
                Next
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the first two characters of the language combo text in upper case; for example, a
    ''' text starting with "en" gives "EN", and an empty text gives an empty string.
    ''' </summary>
    Friend Function getLanguage() As String
        getLanguage = Microsoft.VisualBasic.Left(Me.COMB_Language.Text, 2).ToUpper
    End Function

    ''' <summary>
    ''' Stores the chosen subfolder and refills the template combo; the layer structure follows from
    ''' the template combo's own change event.
    ''' </summary>
    Private Sub COMB_ConfigDB_SubDirName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles COMB_ConfigDB_SubDirName.SelectedIndexChanged
        My.Settings.ConfigDB_SubDirNameLast = COMB_ConfigDB_SubDirName.Text
        Me.createStructure031_fillComboTemplateDWG()
    End Sub

    ''' <summary>
    ''' Stores the template name, rebuilds the groups (which happens only if the config folder
    ''' changed), and always recomputes the result grid.
    ''' </summary>
    Private Sub COMB_TemplateDrawing_SelectedIndexChanged(sender As Object, e As EventArgs) Handles COMB_TemplateDrawing.SelectedIndexChanged
        My.Settings.ConfigDB_SubDirTemplateDwg = COMB_TemplateDrawing.Text
        Me.createStructure030_fillLayerstructure()
        Me.createStructure040_fillLayerResults()
    End Sub

    ''' <summary>
    ''' Stores the index. After load, it forces a group rebuild over the same config and refreshes
    ''' the results only when that rebuild succeeds.
    ''' </summary>
    Private Sub COMB_Language_SelectedIndexChanged(sender As Object, e As EventArgs) Handles COMB_Language.SelectedIndexChanged
        My.Settings.Language_CombListIndex = Me.COMB_Language.SelectedIndex
        '
        If pFormIsLoading = False Then
            If Me.createStructure030_fillLayerstructure(True) = True Then
                Me.createStructure040_fillLayerResults()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads every valid, non-erased layer of AcadDocDB into a Collection keyed by layer name. Each
    ''' item holds the name and whether the active drawing ActiveDB has that layer. Returns Nothing
    ''' when no layer was read.
    ''' </summary>
    Private Function getLayers(ByRef AcadDocDB As Teigha.DatabaseServices.Database, ByRef ActiveDB As Teigha.DatabaseServices.Database) As Collection

        getLayers = New Collection

        If Not AcadDocDB Is Nothing Then

            'Try To Get The Transaction Manager
            Dim tTransaction As Teigha.DatabaseServices.Transaction = Nothing
            Try
                'are we getting the layers from the Active-Drawing?
                Dim IsActiveDrawing As Boolean = AcadDocDB.Filename = ActiveDB.Filename
                'Get The Required Items From The Manager
                tTransaction = AcadDocDB.TransactionManager.StartTransaction
                '
                Dim oLayerTable As Teigha.DatabaseServices.LayerTable = TORTERIOAcadConn.TORTERIOAcTools.getObjectByObjectID( _
                    tTransaction, AcadDocDB.LayerTableId, OpenMode.ForRead)
                '
                For Each tLayerTableRecordObjID As Teigha.DatabaseServices.ObjectId In oLayerTable
                    ' Invalid and erased records are left out, so they never reach the result
                    ' grid.
                    If tLayerTableRecordObjID.IsValid AndAlso tLayerTableRecordObjID.IsErased = False Then
                        Dim tLayerTabRec As LayerTableRecord = TORTERIOAcadConn.TORTERIOAcTools.getObjectByObjectID( _
                            tTransaction, tLayerTableRecordObjID, OpenMode.ForRead)
                        If IsActiveDrawing Then
                            ' The layer name is also the Collection key. Collection keys compare
                            ' without regard to case, and a second equal key throws; the Catch
                            ' logs it, and reading stops with the layers gathered so far.
                            getLayers.Add(New Object() {tLayerTabRec.Name, True}, tLayerTabRec.Name)
                        Else
                            ' For another drawing, the flag is looked up in the active layer table
                            ' through pTrAct, which connectToActiveDrawing must have opened
                            ' beforehand.
                            getLayers.Add(New Object() {tLayerTabRec.Name,
                                Not getlayerTabRec(pTrAct, ActiveDB.LayerTableId, tLayerTabRec.Name) Is Nothing},
                                tLayerTabRec.Name)
                        End If
                    End If
                Next

            Catch ex As System.Exception
                TORTERIOTools.TORTERIOMessaging.MessageAdd("Error getting layers from '" & AcadDocDB.Filename & "'",
                "TORTERIO.ObmeTro.F_Main.getlayers", ex, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
            Finally
                'Always Dispose Of The Transaction
                If Not tTransaction Is Nothing Then
                    tTransaction.Dispose()
                    tTransaction = Nothing
                End If
            End Try
        Else
            TORTERIOTools.TORTERIOMessaging.MessageAdd("Error getting layers, no AutoCAD-Database available",
                "TORTERIO.ObmeTro.F_Main.getlayers", Nothing, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
        End If

        ' Callers get Nothing rather than an empty Collection.
        If getLayers.Count = 0 Then getLayers = Nothing
    End Function

    ''' <summary>
    ''' Forwards panel resizes to the shared LayerGroup.resizeControls, except during load.
    ''' </summary>
    Private Sub PAN_LayerGroups_Resize(sender As Object, e As EventArgs) Handles PAN_LayerGroups.Resize
        If pFormIsLoading = False Then LayerGroup.resizeControls()
    End Sub

    ''' <summary>
    ''' Attached to each group's LayerGroup_Changed event; recomputes the result grid.
    ''' </summary>
    Private Sub LayerGroupContentChanged()
        Me.createStructure040_fillLayerResults()
    End Sub

    ''' <summary>
    ''' Highlights, in each group, the cell that matches the selected layer's slice of the name.
    ''' </summary>
    Private Sub DGV_LayerNamesResult_SelectionChanged(sender As Object, e As EventArgs) Handles DGV_LayerNamesResult.SelectionChanged
        If Me.DGV_LayerNamesResult.CurrentRow Is Nothing Then Exit Sub
        ' Under Mono a row is selected while it is added, before its values are set.
        Dim tLayerName As String = Convert.ToString(Me.DGV_LayerNamesResult.CurrentRow.Cells(1).Value)
        'get controls in group-panel and setSelect
        Dim tCharPos As Integer = 1
        ' Offsets here start at 1 and advance by each group's LayerGroupCharCount.
        For Each tLG As UC_LayerGroup In Me.PAN_LayerGroups.Controls
            tLG.selectCellMatching(tLayerName, tCharPos)
            tCharPos += tLG.LayerGroupCharCount
        Next
    End Sub

    ''' <summary>
    ''' Freezes each selected layer that exists in the active drawing and is not yet frozen.
    ''' releaseActiveDrawing(True) commits the changes, and any exception discards them through
    ''' releaseActiveDrawing(False).
    ''' </summary>
    Private Sub CMD_LayerFreeze_Click(sender As Object, e As EventArgs) Handles CMD_LayerFreeze.Click
        Dim tlist As Collection = Me.getLayersSelected()
        If Not tlist Is Nothing AndAlso tlist.Count > 0 Then
            Dim tDB As Teigha.DatabaseServices.Database = Nothing
            Try
                'connect
                tDB = Me.connectToActiveDrawing(True)
                If Not tDB Is Nothing Then
                    For Each tLayName As String In tlist
                        ' A layer missing from the drawing gives Nothing and is skipped.
                        Dim tLayerTabRec As LayerTableRecord = TORTERIOAcadConn.TORTERIOAcTools.getLayerDef(pTrAct, tDB, tLayName, OpenMode.ForWrite)
                        If Not tLayerTabRec Is Nothing Then
                            If tLayerTabRec.IsFrozen = False Then tLayerTabRec.IsFrozen = True
                        End If
                    Next

                End If
                Me.releaseActiveDrawing(True)
                '
            Catch eX As System.Exception
                TORTERIOTools.TORTERIOMessaging.MessageAdd("Error freezing layers in current drawing",
                "TORTERIO.ObmeTro.F_Main.CMD_LayerFreeze_Click", eX, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
                Me.releaseActiveDrawing(False)
            Finally
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Works like the freeze handler with the state reversed: frozen layers are thawed, the others
    ''' are left as they are, and the outcome is committed or discarded the same way.
    ''' </summary>
    Private Sub CMD_LayerThaw_Click(sender As Object, e As EventArgs) Handles CMD_LayerThaw.Click
        Dim tlist As Collection = Me.getLayersSelected()
        If Not tlist Is Nothing AndAlso tlist.Count > 0 Then
            Dim tDB As Teigha.DatabaseServices.Database = Nothing
            Try
                'connect
                tDB = Me.connectToActiveDrawing(True)
                If Not tDB Is Nothing Then
                    For Each tLayName As String In tlist
                        Dim tLayerTabRec As LayerTableRecord = TORTERIOAcadConn.TORTERIOAcTools.getLayerDef(pTrAct, pAcadDoc.Database, tLayName, OpenMode.ForWrite)
                        If Not tLayerTabRec Is Nothing Then
                            If tLayerTabRec.IsFrozen = True Then tLayerTabRec.IsFrozen = False
                        End If
                    Next

                End If
                Me.releaseActiveDrawing(True)
                '
            Catch eX As System.Exception
                TORTERIOTools.TORTERIOMessaging.MessageAdd("Error freezing layers in current drawing",
                "TORTERIO.ObmeTro.F_Main.CMD_LayerFreeze_Click", eX, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
                Me.releaseActiveDrawing(False)
            Finally
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Adds each selected layer that the active drawing lacks. Its definition is copied from the
    ''' template when the template has it; otherwise the layer is created with fixed arguments.
    ''' Messages added during the click are shown at the end.
    ''' </summary>
    Private Sub CMD_LayerCreate_Click(sender As Object, e As EventArgs) Handles CMD_LayerCreate.Click
        ' Remembers the last message ID so that only messages added by this click are shown at the
        ' end.
        Dim tMsgIDLast As Long = TORTERIOTools.TORTERIOMessaging.MessagesLastID(TORTERIOTools.TORTERIOMessaging.MsgTypes.All)
        '
        Dim tProceed As Boolean = True
        If Me.DGV_LayerNamesResult.SelectedRows Is Nothing OrElse _
            Me.DGV_LayerNamesResult.SelectedRows.Count = 0 Then
            TORTERIOTools.TORTERIOMessaging.MessageAdd("No Layer(s) selected in Layerlist",
                "TORTERIO.ObmeTro.F_Main.CMD_LayerCreate_Click", Nothing, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
            tProceed = False
        End If

        Dim tDBactiveDWG As Teigha.DatabaseServices.Database = Me.connectToActiveDrawing(True)

        If tProceed Then
            'connect
            tDBactiveDWG = Me.connectToActiveDrawing(True)
            If tDBactiveDWG Is Nothing OrElse pTrAct Is Nothing Then
                TORTERIOTools.TORTERIOMessaging.MessageAdd("Error connecting to active Drawing",
                    "TORTERIO.ObmeTro.F_Main.CMD_LayerCreate_Click", Nothing, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
                tProceed = False
            End If
        End If

        '
        Dim tTemplateDB As Teigha.DatabaseServices.Database = Nothing
        Dim tTemplateLayerTableId As ObjectId
        Dim trActTemplate As Teigha.DatabaseServices.Transaction = Nothing
        '
        tTemplateDB = Me.getDatabase(Me.getTemplateFullFileName)
        If tTemplateDB Is Nothing Then
            TORTERIOTools.TORTERIOMessaging.MessageAdd("Error getting/reading TemplateFile",
                    "TORTERIO.ObmeTro.F_Main.CMD_LayerCreate_Click", Nothing, TORTERIOTools.TORTERIOMessaging.MsgTypes.Warning, False, Nothing)
        Else
            trActTemplate = tTemplateDB.TransactionManager.StartTransaction()
            ' When the template could not be read, the ID keeps its default value, which is not
            ' valid, so the template lookup below is skipped.
            tTemplateLayerTableId = tTemplateDB.LayerTableId
        End If


        If tProceed Then
            'walk through each selected layername and try to add it to the currently active drawing
            For Each tRow As DataGridViewRow In Me.DGV_LayerNamesResult.SelectedRows
                ' Layers already present in the active drawing are skipped.
                Dim tLayerName As String = tRow.Cells(1).Value.ToString
                'get layer from currently active drawing
                Dim tLayerTabRec As LayerTableRecord = TORTERIOAcadConn.TORTERIOAcTools.getLayerDef(pTrAct, tDBactiveDWG, tLayerName, OpenMode.ForRead)
                'get layerdefinition from templatedb
                If tLayerTabRec Is Nothing Then
                    Dim tLayerTabRecFromTEMPLATE As LayerTableRecord = Nothing
                    If tTemplateLayerTableId.IsValid Then
                        tLayerTabRecFromTEMPLATE = Me.getlayerTabRec(trActTemplate, tTemplateLayerTableId, tLayerName)
                    End If
                    If tLayerTabRecFromTEMPLATE Is Nothing Then
                        'just create new layer with default settings
                        Dim OID As ObjectId = TORTERIOAcadConn.TORTERIOAcTools.createLayer(pTrAct, tDBactiveDWG, tLayerName, 7S, -1, 0.0, "", True, True, 0S)
                        If Not OID.IsValid Then
                            TORTERIOTools.TORTERIOMessaging.MessageAdd("Error adding Layer '" & tLayerName & "'",
                                "TORTERIO.ObmeTro.F_Main.CMD_LayerCreate_Click", Nothing, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
                        End If
                    Else
                        'add new layer with the template-def
                        Dim OID As ObjectId = TORTERIOAcadConn.TORTERIOAcTools.createLayerCopy(pTrAct, tDBactiveDWG, tLayerTabRecFromTEMPLATE, True)
                        If Not OID.IsValid Then
                            TORTERIOTools.TORTERIOMessaging.MessageAdd("Error adding Layer '" & tLayerName & "'",
                                "TORTERIO.ObmeTro.F_Main.CMD_LayerCreate_Click", Nothing, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
                        End If
                    End If
                End If
            Next
        End If
        ' Commits whatever the open transaction holds, also when no layer was added.
        Me.releaseActiveDrawing(True)
        'close transaction and database of Template
        If Not trActTemplate Is Nothing Then
            trActTemplate.Dispose()
            trActTemplate = Nothing
        End If
        ' The template's transaction is disposed before the database it belongs to.
        closeDatabase(tTemplateDB)

        'aktualisieren
        Me.createStructure040_fillLayerResults()

        'show messages
        If tMsgIDLast < TORTERIOTools.TORTERIOMessaging.MessagesLastID(TORTERIOTools.TORTERIOMessaging.MsgTypes.All) Then
            ' Shows only the messages added after tMsgIDLast.
            TORTERIOTools.TORTERIOMessaging.MessagesShow(tMsgIDLast, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, Nothing, False, False, False)
        End If
        TORTERIOAcadConn.TORTERIOAcConn.AcSendCommandPrompt()
    End Sub

    ''' <summary>
    ''' Makes the single selected layer current, but only when the grid flags it as present in the
    ''' active drawing. On success the drawing is released with a commit and tDB is cleared, so the
    ''' Finally discards only after a failure. A record that cannot be found makes .ObjectId throw,
    ''' which also ends up there.
    ''' </summary>
    Private Sub CMD_LayerSetCurrent_Click(sender As Object, e As EventArgs) Handles CMD_LayerSetCurrent.Click
        Dim tMsgIDLast As Long = TORTERIOTools.TORTERIOMessaging.MessagesLastID(TORTERIOTools.TORTERIOMessaging.MsgTypes.All)
        '
        If Not Me.DGV_LayerNamesResult.SelectedRows Is Nothing AndAlso Me.DGV_LayerNamesResult.SelectedRows.Count = 1 Then
            Dim tRow As DataGridViewRow = Me.DGV_LayerNamesResult.SelectedRows(0)
            ' Column 0 is the flag from getLayers, true when the active drawing had the layer at
            ' the time the grid was filled.
            If CBool(tRow.Cells(0).Value) Then
                Dim tLayerName As String = tRow.Cells(1).Value.ToString
                Dim tDB As Teigha.DatabaseServices.Database = Me.connectToActiveDrawing(True)
                If Not tDB Is Nothing Then
                    Try
                        Dim tLayerTabRec As LayerTableRecord = getlayerTabRec(pTrAct, tDB.LayerTableId, tLayerName)
                        tDB.Clayer = tLayerTabRec.ObjectId
                        Me.releaseActiveDrawing(True)
                        tDB = Nothing
                    Catch eX As System.Exception
                        TORTERIOTools.TORTERIOMessaging.MessageAdd("Error occured during setActiveLayer",
                         "TORTERIO.ObmeTro.F_Main.CMD_LayerSetCurrent_Click", eX, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)

                    Finally
                        If Not tDB Is Nothing Then
                            Me.releaseActiveDrawing(False)
                        End If

                    End Try
                Else
                    TORTERIOTools.TORTERIOMessaging.MessageAdd(
               "Could not connect to Active-Drawing",
               "TORTERIO.ObmeTro.F_Main.CMD_LayerSetCurrent_Click", Nothing, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
                End If
            Else
                TORTERIOTools.TORTERIOMessaging.MessageAdd(
                    "Layer '" & tRow.Cells(1).Value.ToString & "' does not exist in Active-Drawing",
                    "TORTERIO.ObmeTro.F_Main.CMD_LayerSetCurrent_Click", Nothing, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
            End If
        Else
            TORTERIOTools.TORTERIOMessaging.MessageAdd(
                   "No Layer or more than one Layer selected, can not set Active-Layer",
                   "TORTERIO.ObmeTro.F_Main.CMD_LayerSetCurrent_Click", Nothing, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
        End If

        'show messages
        If tMsgIDLast < TORTERIOTools.TORTERIOMessaging.MessagesLastID(TORTERIOTools.TORTERIOMessaging.MsgTypes.All) Then
            TORTERIOTools.TORTERIOMessaging.MessagesShow(tMsgIDLast, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, Nothing, False, False, False)
        End If
    End Sub

    ''' <summary>
    ''' Collects the layer names of the selected rows and returns Nothing instead of an empty
    ''' Collection; callers test for both.
    ''' </summary>
    Private Function getLayersSelected() As Collection
        getLayersSelected = New Collection
        If Me.DGV_LayerNamesResult.Rows.Count > 0 Then
            For Each tRow As DataGridViewRow In Me.DGV_LayerNamesResult.SelectedRows
                getLayersSelected.Add(tRow.Cells(1).Value.ToString)
            Next
        End If

        If getLayersSelected.Count = 0 Then getLayersSelected = Nothing
    End Function

    ''' <summary>
    ''' Returns the database of the active document and makes sure a transaction is open on it,
    ''' reusing pAcadDoc, pAcadDocLock and pTrAct while the same drawing stays connected. When there
    ''' is no active document or an error occurs, it returns Nothing after releasing without commit.
    ''' </summary>
    Private Function connectToActiveDrawing(ByVal LockDocument As Boolean) As Teigha.DatabaseServices.Database
        connectToActiveDrawing = Nothing
        Try
            'connect to current drawing
            If Not Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument Is Nothing Then
                Dim tAcaDoc As Bricscad.ApplicationServices.Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
                'is it the same document as the last?
                If pAcadDoc Is Nothing OrElse pAcadDoc.IsDisposed OrElse pAcadDoc.Database.Filename <> tAcaDoc.Database.Filename Then Me.releaseActiveDrawing(False)
                'set document
                pAcadDoc = tAcaDoc
                'lock if needed
                If LockDocument AndAlso pAcadDocLock Is Nothing Then
                    pAcadDocLock = pAcadDoc.LockDocument
                End If

                'determine transaction
                If pTrAct Is Nothing Then
                    pTrAct = pAcadDoc.TransactionManager.StartTransaction
                End If
                'determine databaase
                connectToActiveDrawing = pAcadDoc.Database
            Else
                Me.releaseActiveDrawing(False)
            End If
        Catch eX As System.Exception
            Me.releaseActiveDrawing(False)
        End Try
    End Function

    ''' <summary>
    ''' Commits pTrAct when applyChanges is set, then disposes and clears it; a failed commit is
    ''' logged and the transaction is still disposed. The lock is disposed too, and pAcadDoc is
    ''' cleared only when a lock was held.
    ''' </summary>
    Private Function releaseActiveDrawing(ByVal applyChanges As Boolean) As Boolean
        If Not pTrAct Is Nothing Then
            'commit changes
            Try
                If applyChanges Then
                    pTrAct.Commit()
                End If
            Catch ex As System.Exception
                TORTERIOTools.TORTERIOMessaging.MessageAdd("Error commiting changes to '" & pAcadDoc.Database.Filename & "'",
                                    "TORTERIO.ObmeTro.F_Main.releaseActiveDrawing", ex, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)

            End Try

            'dispose open transaction
            Try
                ' Errors while disposing are swallowed so that the field is still cleared.
                pTrAct.Dispose()
            Catch ex As System.Exception
            End Try
            pTrAct = Nothing
        End If

        'and lock
        If Not pAcadDocLock Is Nothing Then
            Try
                pAcadDocLock.Dispose()
            Catch ex As System.Exception
            Finally
                pAcadDocLock = Nothing
            End Try
            pAcadDoc = Nothing
        End If

    End Function

    ''' <summary>
    ''' Discards any open transaction and lock before the connected drawing closes.
    ''' </summary>
    Private Sub pAcadDoc_CloseWillStart(sender As Object, e As EventArgs) Handles pAcadDoc.CloseWillStart
        releaseActiveDrawing(False)
    End Sub


    ''' <summary>
    ''' Closes a database that getDatabase read; Nothing is passed over.
    ''' </summary>
    Private Sub closeDatabase(ByVal DB As Teigha.DatabaseServices.Database)
        If Not DB Is Nothing Then DB.Dispose()
    End Sub

    ''' <summary>
    ''' Joins the base folder, the selected subfolder and the selected template name into the full
    ''' template path.
    ''' </summary>
    Private Function getTemplateFullFileName() As String
        Dim tPath As String = My.Computer.FileSystem.CombinePath(pConfigBaseDir, COMB_ConfigDB_SubDirName.Text)
        Return My.Computer.FileSystem.CombinePath(tPath, COMB_TemplateDrawing.Text)
    End Function

    ''' <summary>
    ''' Reads a DWG file into a new database without a document and hands it to the caller, who
    ''' closes it with closeDatabase. Returns Nothing when the file is missing or cannot be read,
    ''' disposing any partly made database.
    ''' </summary>
    Private Function getDatabase(ByVal FileName As String) As Teigha.DatabaseServices.Database
        getDatabase = Nothing

        If My.Computer.FileSystem.FileExists(FileName) Then
            Dim tDatabase As Teigha.DatabaseServices.Database = Nothing
            Try
                'open Drawing
                tDatabase = New Teigha.DatabaseServices.Database(False, True)
                ' Opened with read sharing, so others may still read the file meanwhile.
                tDatabase.ReadDwgFile(FileName, FileOpenMode.OpenForReadAndReadShare,
                    False, Nothing)
                If Not tDatabase Is Nothing Then
                    getDatabase = tDatabase
                End If
                '
            Catch eX As System.Exception
                TORTERIOTools.TORTERIOMessaging.MessageAdd("Error reading DWG-File '" & FileName & "'",
                    "TORTERIO.ObmeTro.F_Main.getDatabase", eX, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
                closeDatabase(tDatabase)
                getDatabase = Nothing
            End Try

        Else
            TORTERIOTools.TORTERIOMessaging.MessageAdd("Error reading DWG-File, File does not exist: '" &
                FileName & "'", "TORTERIO.ObmeTro.F_Main.getDatabase", Nothing, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
        End If
    End Function

    ''' <summary>
    ''' Reads the layers of the selected template with their in-drawing flags. The active drawing is
    ''' connected without a lock so that getLayers can look layers up through pTrAct. Both the
    ''' template database and that connection are closed in Finally without committing. Returns
    ''' Nothing when no layer was found.
    ''' </summary>
    Private Function getLayersFromTemplate() As Collection
        getLayersFromTemplate = New Collection
        Dim tFileName As String = Me.getTemplateFullFileName

        If My.Computer.FileSystem.FileExists(tFileName) Then
            Dim ACADdocDBtemplate As Teigha.DatabaseServices.Database = Nothing
            Dim ACADdocDBact As Teigha.DatabaseServices.Database = Nothing
            Try
                'open template-Drawing
                ACADdocDBtemplate = getDatabase(tFileName)
                'get layer
                If Not ACADdocDBtemplate Is Nothing Then
                    'open active Drawing without lock
                    ACADdocDBact = connectToActiveDrawing(False)
                    getLayersFromTemplate = getLayers(ACADdocDBtemplate, ACADdocDBact)
                End If

            Catch eX As System.Exception
            Finally
                closeDatabase(ACADdocDBtemplate)
                If Not ACADdocDBact Is Nothing Then releaseActiveDrawing(False)
                '
            End Try

        Else
            TORTERIOTools.TORTERIOMessaging.MessageAdd("Error opening file '" & tFileName & "'",
                "TORTERIO.ObmeTro.F_Main.getlayers", Nothing, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)

        End If

        ' getLayers may already have returned Nothing, hence the check before Count.
        If Not getLayersFromTemplate Is Nothing AndAlso getLayersFromTemplate.Count = 0 Then getLayersFromTemplate = Nothing
    End Function

    ''' <summary>
    ''' Finds a non-erased layer record by name through TrAct, returning Nothing when the table
    ''' lacks the name or an error occurs. Records are opened for read, erased ones included.
    ''' </summary>
    Private Function getlayerTabRec(ByRef TrAct As Transaction, ByRef LayTabID As ObjectId, ByVal LayName As String) As LayerTableRecord
        getlayerTabRec = Nothing
        Try
            'open SymbolTable
            Dim tLayTab As SymbolTable = TrAct.GetObject(LayTabID, OpenMode.ForRead, True, True)
            'Check And Return LayerTableRecord
            If tLayTab.Has(LayName) Then
                'try best guess
                Dim tLaRe As DBObject = TrAct.GetObject(tLayTab(LayName), OpenMode.ForRead, True, True)
                ' If the direct lookup yields an erased record, every record is scanned for a live
                ' one whose trimmed upper-case name equals LayName; for example, "Wall " matches
                ' "WALL".
                If Not tLaRe Is Nothing AndAlso tLaRe.IsErased = False Then
                    getlayerTabRec = tLaRe
                Else
                    'walk and find layer
                    For Each tLaRecID As ObjectId In tLayTab
                        Dim tLayTabRec As SymbolTableRecord = tLaRecID.GetObject(OpenMode.ForRead, True, True)
                        If Not tLayTabRec.IsErased AndAlso tLayTabRec.Name.ToUpper.Trim = LayName.ToUpper.Trim Then
                            getlayerTabRec = tLayTabRec
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch eX As System.Exception
            ' Errors are logged and Nothing is returned.
            TORTERIOTools.TORTERIOMessaging.MessageAdd("Error getting LayerTableRecord '" & LayName &
                "' from Database: '" & LayTabID.Database.Filename & "'",
                "TORTERIO.ObmeTro.F_Main.getlayerTabRec", Nothing, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
        End Try
    End Function

End Class
