' A user control that lists the parts of a layer group in a grid with a check column, a code
' column and two description columns, and tests layer names against the checked parts. The
' LayerGroup property must be set before fillGrid is called, because fillGrid rebuilds the rows
' from its LayerGroupTable and filters them on the TXT_Filter text. A mouse-up handler is attached
' and detached through a flag, so rebuilds and bulk check actions do not fire it. Every content or
' check change raises LayerGroup_ContentChanged, and listeners can then call LayerMatches to read
' the checked parts.
Imports System.ComponentModel
Public Class UC_LayerGroup
    Public Event LayerGroup_ContentChanged()
    '#####################################
    '####   Property and Events     ######
    '#####################################
    Dim pLayerGroup As LayerGroup = Nothing
    ''' <summary>
    ''' Last bulk check action: -1 means none yet, 1 means Check All and 2 means Uncheck All.
    ''' </summary>
    Dim pLastCheckAction As Integer = -1
    ''' <summary>
    ''' Length of a part code inside a layer name; -1 means unknown, and the first row read in
    ''' fillGrid sets it from that row's code length, e.g. "AB" gives 2.
    ''' </summary>
    Dim pLayerGroupCharCount As Integer = -1
    ''' <summary>
    ''' True while CellValueChanged is attached to CellMouseUp; the enable and disable methods check
    ''' it, so the handler is never attached twice.
    ''' </summary>
    Dim pEvent_CheckChangedActive As Boolean = False
    '#####################################
    '####   Class and myFinalize    ######
    '#####################################
    Sub New()
        ' DieserAufruf ist durch den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub
    ''' <summary>
    ''' Detaches the mouse-up handler so the grid stops raising change events.
    ''' </summary>
    Friend Sub myFinalize()
        CellValueChanged_EventDisable()
    End Sub
    '#####################################
    '####            Methods        ######
    '#####################################
    Friend Function fillGrid() As Boolean
        DGV_LayerParts.SuspendLayout()
        ' Detached while rows are rebuilt and re-attached only after the content event, so
        ' clearing and adding rows cannot fire the check handler.
        Me.CellValueChanged_EventDisable()
        Dim RetVal As Boolean
        Me.DGV_LayerParts.Rows.Clear()

        Dim _LayerPartSTR As String = ""
        Dim _DescShort As String = ""
        Dim _DescLong As String = ""
        ' Rows are recreated, so individual check marks are lost and every row takes the state of
        ' the last bulk action; after Uncheck All, any refilter shows all rows unchecked.
        Dim _Checked As Boolean = (pLastCheckAction = 1 OrElse pLastCheckAction = -1)
        ' The filter is tested only against descriptions in the current language, never against
        ' the part code.
        Dim Filter As String = Me.TXT_Filter.Text.Trim.ToUpper

        For Each _LayerGroupRow As DataRow In pLayerGroup.LayerGroupTable.Rows
            _LayerPartSTR = _LayerGroupRow("LayerPartSTR").ToString.Trim.ToUpper
            If pLayerGroupCharCount = -1 Then
                Me.LayerGroupCharCount = _LayerPartSTR.Length
            End If

            ' For a language other than DE or EN the descriptions are not reassigned, so the row
            ' keeps the previous row's text, or empty text for the first row.
            Select Case LayerStrukturDialogLoad.AppFormObj.getLanguage
                Case "DE"
                    _DescShort = _LayerGroupRow("DescShort_DE").ToString
                    _DescLong = _LayerGroupRow("DescLong_DE").ToString
                Case "EN"
                    _DescShort = _LayerGroupRow("DescShort_EN").ToString
                    _DescLong = _LayerGroupRow("DescLong_EN").ToString
            End Select
            ' An empty filter or "*" alone shows every row.
            If Filter.Length = 0 OrElse Filter = "*" Then
                DGV_LayerParts.Rows.Add(_LayerPartSTR, _Checked, _DescShort, _DescLong)
            ElseIf Filter.Contains("*") OrElse Filter.Contains("?") Then
                If _DescShort.ToUpper Like Filter OrElse _DescLong.ToUpper Like Filter Then
                    DGV_LayerParts.Rows.Add(_LayerPartSTR, _Checked, _DescShort, _DescLong)
                End If
            Else
                ' Without wildcards a row is kept only if one description equals the whole filter
                ' text, ignoring case.
                If _DescShort.ToUpper = Filter OrElse _DescLong.ToUpper = Filter Then
                    DGV_LayerParts.Rows.Add(_LayerPartSTR, _Checked, _DescShort, _DescLong)
                End If
            End If
        Next
        ' Column 2 holds the short description, so rows are ordered alphabetically by it.
        DGV_LayerParts.Sort(DGV_LayerParts.Columns(2), ComponentModel.ListSortDirection.Ascending)

        For Each Row As DataGridViewRow In DGV_LayerParts.Rows
            ' The tooltip of the short description cell shows the code and the long description,
            ' joined by dots.
            Row.Cells(2).ToolTipText = Row.Cells(0).Value.ToString & _
                                "....." & Row.Cells(3).Value.ToString
            System.Diagnostics.Debug.Print("")
        Next


        DGV_LayerParts.ResumeLayout()

        RaiseEvent LayerGroup_ContentChanged()
        Me.CellValueChanged_EventEnable()
        Return RetVal

    End Function
    ''' <summary>
    ''' Returns True for the first visible checked row whose code equals the part of the name taken
    ''' at StartCharIndex, and fills in that row's descriptions; on no match both ByRef outputs stay
    ''' as passed in.
    ''' </summary>
    Friend Function LayerMatches(ByVal LayerNameFull As String, _
                                 ByVal StartCharIndex As Integer, _
                                 ByRef RetDescShort As String, _
                                 ByRef RetDescLong As String) As Boolean
        '1. Layer über LayerGroup ermitteln
        Dim RetVal As Boolean = False
        Dim _LayerNameToCheck As String = LayerNameFull.ToUpper.Trim

        If DGV_LayerParts.Rows.Count > 0 Then
            For Each Row As DataGridViewRow In DGV_LayerParts.Rows
                If CBool(Row.Cells(1).Value) = True Then
                    ' Mid is 1-based, so StartCharIndex counts from 0 here; for "ab-wall" with
                    ' index 0 and a char count of 2 this gives "AB".
                    If Mid(_LayerNameToCheck, StartCharIndex + 1, pLayerGroupCharCount) = Row.Cells(0).Value.ToString Then
                        RetDescShort = Row.Cells(2).Value.ToString
                        RetDescLong = Row.Cells(3).Value.ToString
                        RetVal = True
                        Exit For
                    End If
                End If
            Next
        End If
        Return RetVal
    End Function
    ''' <summary>
    ''' Makes the short description cell of the first row with a matching code current, whether or
    ''' not that row is checked.
    ''' </summary>
    Friend Sub selectCellMatching(ByVal LayerNameFull As String, _
                                  ByVal StartCharIndex As Integer)
        '1. Layer über LayerGroup ermitteln
        Dim _LayerNameToCheck As String = LayerNameFull.ToUpper.Trim
        If DGV_LayerParts.Rows.Count > 0 Then
            For Each Row As DataGridViewRow In DGV_LayerParts.Rows
                ' StartCharIndex goes straight to Mid here, so this method treats it as 1-based.
                If Mid(_LayerNameToCheck, StartCharIndex, pLayerGroupCharCount) = Row.Cells(0).Value.ToString Then
                    DGV_LayerParts.CurrentCell = Row.Cells(2)
                    Exit For
                End If
            Next
        End If
    End Sub
    '#####################################
    '####      Private Sub           ######
    '#####################################
    Private Sub TXT_Filter_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TXT_Filter.KeyUp
        ' Each key release rebuilds the grid, which resets check marks to the last bulk action.
        Me.fillGrid()
    End Sub
    Private Sub CMD_CheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMD_CheckAll.Click
        Me.CellValueChanged_EventDisable()

        For Each Row As DataGridViewRow In DGV_LayerParts.Rows
            Row.Cells(1).Value = True
        Next
        ' Recorded so that later rebuilds start with all rows checked.
        Me.pLastCheckAction = 1
        RaiseEvent LayerGroup_ContentChanged()
        Me.CellValueChanged_EventEnable()
    End Sub
    Private Sub CMD_UncheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMD_UncheckAll.Click
        Me.CellValueChanged_EventDisable()
        For Each Row As DataGridViewRow In DGV_LayerParts.Rows
            Row.Cells(1).Value = False
        Next
        ' Recorded so that later rebuilds start with all rows unchecked.
        Me.pLastCheckAction = 2
        RaiseEvent LayerGroup_ContentChanged()
        Me.CellValueChanged_EventEnable()
    End Sub
    Private Sub CellValueChanged_EventDisable()
        If Me.pEvent_CheckChangedActive = True Then
            RemoveHandler DGV_LayerParts.CellMouseUp, AddressOf CellValueChanged
            Me.pEvent_CheckChangedActive = False
        End If
    End Sub
    Private Sub CellValueChanged_EventEnable()
        If Not Me.pEvent_CheckChangedActive = True Then
            AddHandler DGV_LayerParts.CellMouseUp, AddressOf CellValueChanged
            Me.pEvent_CheckChangedActive = True
        End If
    End Sub

    Private Sub CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        ' The handler runs on every mouse-up, but it acts only when the current cell is in the
        ' check column.
        If DirectCast(sender, DataGridView).CurrentCell.ColumnIndex = 1 Then
            ' Moving the current cell off the checkbox ends its edit, so the toggled value is
            ' committed before listeners read it through LayerMatches.
            DirectCast(sender, DataGridView).CurrentCell = DGV_LayerParts.CurrentRow.Cells(2)
            RaiseEvent LayerGroup_ContentChanged()
        End If
    End Sub
    '#####################################
    '####        Property            ######
    '#####################################
    Friend Property LayerGroup As LayerGroup
        Set(value As LayerGroup)
            pLayerGroup = value
        End Set
        Get
            Return pLayerGroup
        End Get
    End Property
    Friend Property LayerGroupName As String
        Set(value As String)
            Me.TXT_LayerGroupName.Text = value
        End Set
        Get
            Return Me.TXT_LayerGroupName.Text
        End Get
    End Property
    Friend Property LayerGroupCharCount() As Integer
        Get
            Return pLayerGroupCharCount
        End Get
        Set(value As Integer)
            pLayerGroupCharCount = value
            ' Also shows the value in the char count text box.
            Me.TXT_LayerGroupCharCount.Text = value.ToString
        End Set
    End Property

End Class
