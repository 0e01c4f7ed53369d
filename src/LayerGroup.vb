' Loads one layer group table and the full layer table through DBAccess and, only when both hold
' rows, builds a UC_LayerGroup docked right inside the master control. The user control gets this
' object to read the tables, and its content-change event is passed on as LayerGroup_Changed. A
' shared master reference lets resizeControls split the width evenly among the children.
' myFinalize releases the user control.
Option Explicit On
Option Strict On

Public Class LayerGroup
  Private WithEvents pControl As UC_LayerGroup = Nothing
  Private pLayerGroupTable As DataTable = Nothing
  Private pLayerAllTable As DataTable = Nothing
  Public Event LayerGroup_Changed()

  Public Sub New(ByRef MasterControl As Control, ByRef DBAccessObj As DBAccess, ByVal Index As Integer)
    'Ermitteln der Alle-Layer Tabelle 
    pLayerAllTable = DBAccessObj.getTable_LayerNameComplete
    'ermitteln der Group Tabelle
    pLayerGroupTable = DBAccessObj.getTable_LayerGroupByIndex(Index)
    ' If either table is missing or empty, pControl stays Nothing and no control is added.
    If isValid Then
      ' Shared field, so each valid group overwrites it for all instances.
      pMasterControl = MasterControl
      pControl = New UC_LayerGroup
      pControl.PAN_LayerGroupName.Visible = False
      pControl.PAN_LayerGroupName2.Visible = False
      pControl.LayerGroup = Me
      pControl.LayerGroupName = LayerGroupTable.TableName
      MasterControl.Controls.Add(pControl)
      pControl.Dock = DockStyle.Right
      'Felder in UC_LayerGruppe aufbauen
      pControl.fillGrid()
      'alle Controls durchgehen und breite Anpassen
      resizeControls()
    End If
  End Sub

  Public Sub myFinalize()
    If pControl IsNot Nothing Then
      pControl.myFinalize()
      pControl = Nothing
    End If
  End Sub

  Friend ReadOnly Property isValid() As Boolean
    Get
      Dim rtn As Boolean = False
      If pLayerAllTable IsNot Nothing AndAlso pLayerGroupTable IsNot Nothing Then
        If pLayerAllTable.Rows.Count > 0 AndAlso pLayerGroupTable.Rows.Count > 0 Then
          rtn = True
        End If
      End If
      Return rtn
    End Get
  End Property

  Friend ReadOnly Property LayerGroupTable() As DataTable
    Get
      Return pLayerGroupTable
    End Get
  End Property
  Friend ReadOnly Property LayerAllTable() As DataTable
    Get
      Return pLayerAllTable
    End Get
  End Property
  Private Shared pMasterControl As System.Windows.Forms.Control = Nothing
  Public Shared Sub resizeControls()
    If pMasterControl IsNot Nothing Then
      For i As Integer = 0 To pMasterControl.Controls.Count - 1
        ' Every child, not only layer groups, gets the master width divided by the child count,
        ' rounded by CInt; 900 pixels over 4 controls gives 225 each.
        pMasterControl.Controls(i).Width = CInt(pMasterControl.Width / pMasterControl.Controls().Count)
      Next
    End If
  End Sub
  Private Sub LayerGroup_ContentChanged() Handles pControl.LayerGroup_ContentChanged
    RaiseEvent LayerGroup_Changed()
  End Sub
End Class
