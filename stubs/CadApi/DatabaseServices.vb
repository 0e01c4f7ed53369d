' Stand-in for the CAD program's Teigha.DatabaseServices API: a drawing held in memory as a layer
' table of records. The stand-in's drawing file is plain text, one layer a line:
'   Name;IsFrozen;ColorIndex;LineWeight;Transparency;LinetypeName;IsPlottable;IsOff
' The first layer of the file is the current layer. Changes made through a transaction are undone
' when it is disposed without a commit. Only the members that the plug-in and the host call.
Imports System.Globalization
Imports System.IO

Namespace Teigha.DatabaseServices

    Public Enum OpenMode
        ForRead
        ForWrite
    End Enum

    Public Enum FileOpenMode
        OpenForReadAndReadShare
    End Enum

    Public Structure ObjectId
        Friend pObject As DBObject

        Public ReadOnly Property IsValid As Boolean
            Get
                Return pObject IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property IsErased As Boolean
            Get
                Return pObject.IsErased
            End Get
        End Property

        Public ReadOnly Property Database As Database
            Get
                Return pObject.pDatabase
            End Get
        End Property

        Public Function GetObject(Mode As OpenMode, OpenErased As Boolean, ForceOpenOnLockedLayer As Boolean) As DBObject
            ' Mode and both flags are ignored, and an erased object is returned as well; the CAD
            ' program throws for an erased object unless OpenErased is set.
            Return pObject
        End Function
    End Structure

    Public Class DBObject
        Friend pDatabase As Database
        Friend pErased As Boolean

        Public ReadOnly Property IsErased As Boolean
            Get
                Return pErased
            End Get
        End Property

        Public ReadOnly Property ObjectId As ObjectId
            Get
                Return New ObjectId With {.pObject = Me}
            End Get
        End Property
    End Class

    Public Class SymbolTable
        Inherits DBObject
        Implements IEnumerable

        Friend pRecords As New List(Of SymbolTableRecord)

        ' Names compare without case; a live record is found before an erased one of that name.
        Private Function find(Name As String) As SymbolTableRecord
            Dim tSame As Predicate(Of SymbolTableRecord) = Function(r) String.Equals(r.Name, Name, StringComparison.OrdinalIgnoreCase)
            Return If(pRecords.Find(Function(r) tSame(r) AndAlso Not r.IsErased), pRecords.Find(tSame))
        End Function

        Public Function Has(Name As String) As Boolean
            Return find(Name) IsNot Nothing
        End Function

        Default Public ReadOnly Property Item(Name As String) As ObjectId
            Get
                Return find(Name).ObjectId
            End Get
        End Property

        Public Function Add(Record As SymbolTableRecord) As ObjectId
            ' A duplicate name throws ArgumentException in this stub, where the CAD program's Add
            ' throws its own runtime exception for a duplicate record name.
            If Has(Record.Name) AndAlso Not Item(Record.Name).IsErased Then Throw New ArgumentException("Duplicate record name '" & Record.Name & "'")
            Record.pDatabase = pDatabase
            pRecords.Add(Record)
            Return Record.ObjectId
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            ' Erased records are enumerated too, unlike the CAD program's table, which leaves them
            ' out unless IncludingErased is used.
            Return pRecords.Select(Function(r) r.ObjectId).ToList().GetEnumerator()
        End Function
    End Class

    Public Class LayerTable
        Inherits SymbolTable
    End Class

    Public Class SymbolTableRecord
        Inherits DBObject

        Public Property Name As String = ""
    End Class

    Public Class LayerTableRecord
        Inherits SymbolTableRecord

        Public Property IsFrozen As Boolean
        Public Property ColorIndex As Short
        Public Property LineWeight As Integer
        Public Property Transparency As Double
        Public Property LinetypeName As String = ""
        Public Property IsPlottable As Boolean
        Public Property IsOff As Boolean

        Friend Function toLine() As String
            Return String.Join(";", Name, IsFrozen, ColorIndex, LineWeight, Transparency.ToString(CultureInfo.InvariantCulture), LinetypeName, IsPlottable, IsOff)
        End Function

        ' Throws for a line that does not hold the eight fields.
        Friend Sub fromLine(Line As String)
            Dim tField() As String = Line.Split(";"c)
            Name = tField(0)
            IsFrozen = Boolean.Parse(tField(1))
            ColorIndex = Short.Parse(tField(2), CultureInfo.InvariantCulture)
            LineWeight = Integer.Parse(tField(3), CultureInfo.InvariantCulture)
            Transparency = Double.Parse(tField(4), CultureInfo.InvariantCulture)
            LinetypeName = tField(5)
            IsPlottable = Boolean.Parse(tField(6))
            IsOff = Boolean.Parse(tField(7))
        End Sub
    End Class

    Public Class Database
        Implements IDisposable

        Private pFilename As String = ""
        Private pLayerTable As New LayerTable

        Public Property Clayer As ObjectId
        Public ReadOnly Property TransactionManager As New TransactionManager

        ' The drawing starts empty; ReadDwgFile fills it.
        Public Sub New(BuildDefaultDrawing As Boolean, NoDocument As Boolean)
            ' BuildDefaultDrawing is ignored, so no layer 0 is made; the CAD program builds a
            ' default drawing holding layer 0 when it is True.
            pLayerTable.pDatabase = Me
        End Sub

        Public ReadOnly Property Filename As String
            Get
                Return pFilename
            End Get
        End Property

        Public ReadOnly Property LayerTableId As ObjectId
            Get
                Return pLayerTable.ObjectId
            End Get
        End Property

        ' A file that is missing or not in the stand-in's format throws.
        Public Sub ReadDwgFile(FileName As String, Mode As FileOpenMode, AllowCPConversion As Boolean, Password As String)
            For Each tLine As String In File.ReadAllLines(FileName)
                If tLine.Trim = "" Then Continue For
                Dim tRecord As New LayerTableRecord
                tRecord.fromLine(tLine)
                pLayerTable.Add(tRecord)
                If Not Clayer.IsValid Then Clayer = tRecord.ObjectId
            Next
            pFilename = FileName
        End Sub

        ' The drawing holds nothing but memory.
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class TransactionManager
        Public Function StartTransaction() As Transaction
            Return New Transaction
        End Function
    End Class

    Public Class Transaction
        Implements IDisposable

        Private pWritten As New Dictionary(Of LayerTableRecord, String)
        Private pAdded As New List(Of DBObject)

        Public Function GetObject(Id As ObjectId, Mode As OpenMode) As DBObject
            Return GetObject(Id, Mode, False, False)
        End Function

        Public Function GetObject(Id As ObjectId, Mode As OpenMode, OpenErased As Boolean, ForceOpenOnLockedLayer As Boolean) As DBObject
            If Not Id.IsValid OrElse (Id.IsErased AndAlso Not OpenErased) Then Throw New InvalidOperationException("Object is null or erased")
            Dim tRecord As LayerTableRecord = TryCast(Id.pObject, LayerTableRecord)
            ' Only layer records opened for write are kept for undo; an object opened for read can
            ' still be changed here, while the CAD program throws when it is modified.
            If Mode = OpenMode.ForWrite AndAlso tRecord IsNot Nothing AndAlso Not pWritten.ContainsKey(tRecord) Then pWritten.Add(tRecord, tRecord.toLine())
            Return Id.pObject
        End Function

        Public Sub AddNewlyCreatedDBObject(Obj As DBObject, Add As Boolean)
            pAdded.Add(Obj)
        End Sub

        Public Sub Commit()
            pWritten.Clear()
            pAdded.Clear()
        End Sub

        ' What was not committed is undone: records opened for write get their old values back,
        ' records added are erased.
        Public Sub Dispose() Implements IDisposable.Dispose
            For Each tPair As KeyValuePair(Of LayerTableRecord, String) In pWritten
                tPair.Key.fromLine(tPair.Value)
            Next
            For Each tObject As DBObject In pAdded
                tObject.pErased = True
            Next
            Commit()
        End Sub
    End Class

End Namespace
