Imports Teigha.DatabaseServices

Namespace Global.TORTERIO.TORTERIOAcadConn

    ''' <summary>
    ''' Helpers for the objects of a drawing, each working through the transaction it is given.
    ''' </summary>
    Friend Module TORTERIOAcTools
        Friend Function getObjectByObjectID(TrAct As Transaction, ObjID As ObjectId, Mode As OpenMode) As DBObject
            Return TrAct.GetObject(ObjID, Mode)
        End Function

        ''' <summary>
        ''' The layer record of that name in the drawing, or Nothing when it has none.
        ''' </summary>
        Friend Function getLayerDef(TrAct As Transaction, DB As Database, LayerName As String, Mode As OpenMode) As LayerTableRecord
            Try
                Dim tLayerTable As LayerTable = TrAct.GetObject(DB.LayerTableId, OpenMode.ForRead)
                If tLayerTable.Has(LayerName) Then Return TrAct.GetObject(tLayerTable(LayerName), Mode)
            Catch eX As System.Exception
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Adds a layer of that name with the given properties; Flags are the layer's flags, 1 for
        ''' frozen. Returns its ObjectId, an invalid one when it fails.
        ''' </summary>
        Friend Function createLayer(TrAct As Transaction, DB As Database, LayerName As String, ColorIndex As Short, LineWeight As Integer,
                                    Transparency As Double, LinetypeName As String, IsPlottable As Boolean, IsOn As Boolean, Flags As Short) As ObjectId
            Try
                Dim tLayerTable As LayerTable = TrAct.GetObject(DB.LayerTableId, OpenMode.ForWrite)
                Dim tLayer As New LayerTableRecord With {.Name = LayerName, .ColorIndex = ColorIndex, .LineWeight = LineWeight,
                    .Transparency = Transparency, .LinetypeName = LinetypeName, .IsPlottable = IsPlottable, .IsOff = Not IsOn, .IsFrozen = (Flags And 1S) <> 0}
                Dim tID As ObjectId = tLayerTable.Add(tLayer)
                TrAct.AddNewlyCreatedDBObject(tLayer, True)
                Return tID
            Catch eX As System.Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Adds a layer with the name and properties of a record from another drawing, its frozen
        ''' state too when asked.
        ''' </summary>
        Friend Function createLayerCopy(TrAct As Transaction, DB As Database, Source As LayerTableRecord, CopyFrozen As Boolean) As ObjectId
            Return createLayer(TrAct, DB, Source.Name, Source.ColorIndex, Source.LineWeight, Source.Transparency, Source.LinetypeName,
                               Source.IsPlottable, Not Source.IsOff, If(CopyFrozen AndAlso Source.IsFrozen, 1S, 0S))
        End Function
    End Module

End Namespace
