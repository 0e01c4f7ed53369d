' Loads layer-configuration tables from the XML files in one directory and hands them out by table
' name. The constructor reads each matching file, keeps its second table in one shared DataSet,
' and stores that set only if at least two tables were gathered. isValid and the getter functions
' all read that DataSet, so they return Nothing until the constructor succeeds and again after
' myFinalize. A static check decides whether a directory looks like such a configuration directory
' without loading it. A serializable nested class holds the text fields of one layer-name record.
Imports TORTERIO.TORTERIOTools

Public Class DBAccess
    Private pConfigDirName As String = ""
    Private pDS As DataSet = Nothing
    Private pLayerNameCompleteTable As DataTable = Nothing

    Sub New(ConfigDirName As String)
        If My.Computer.FileSystem.DirectoryExists(ConfigDirName) Then
            pConfigDirName = ConfigDirName
            ' Tabellen einlesen
            Dim files As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
            ' Only the top level is searched, and the pattern matches any file whose name starts
            ' with "T_Lay" and ends in ".xml".
            files = My.Computer.FileSystem.GetFiles(ConfigDirName, FileIO.SearchOption.SearchTopLevelOnly, New String() {"T_Lay*.xml"})
            If (Not files Is Nothing) AndAlso files.Count > 0 Then
                Dim ds As New DataSet()
                For Each strFile As String In files
                    ' In jeder Datei sind 2 Tabellen gespeichert
                    Dim ds_Work As New DataSet()
                    ds_Work.ReadXml(strFile)
                    ' A file with any table count other than two is skipped without a message, so
                    ' it simply adds no table.
                    If ds_Work.Tables.Count = 2 Then
                        ' Tabelle2 übernehmen
                        ds.Tables.Add(ds_Work.Tables(1).Copy)
                    Else
                        ' Fehler in Datei
                    End If
                Next
                ' Ergebnis testen
                If ds.Tables.Count >= 2 Then
                    ' With fewer than two tables pDS stays Nothing, so isValid is False and every
                    ' getter returns Nothing.
                    pDS = ds
                End If
            Else
                TORTERIOMessaging.MessageAdd("Error reading files from '" & ConfigDirName & "'", "TORTERIO.ObmeTro.DBAccess.New", Nothing, TORTERIOMessaging.MsgTypes.Unknown, False, Nothing)
            End If
        Else
            ' Fehlermeldung ausgeben
            TORTERIOMessaging.MessageAdd("Database '" & ConfigDirName & "' does not exist", "TORTERIO.ObmeTro.DBAccess.New", Nothing, TORTERIOMessaging.MsgTypes.Unknown, False, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Disposes and releases the loaded tables; isValid reports False afterwards.
    ''' </summary>
    Sub myFinalize()
        If Not (pDS Is Nothing) Then
            pDS.Dispose()
            pDS = Nothing
        End If
    End Sub

    Friend ReadOnly Property isValid As Boolean
        Get
            ' Uses the same threshold of two tables as the constructor.
            Return Not pDS Is Nothing AndAlso pDS.Tables.Count >= 2
        End Get
    End Property
    Friend Function getConfigDirName() As String
        Return pConfigDirName
    End Function
    Friend Function getTable_LayerNameComplete() As DataTable
        ' Find the table
        If pLayerNameCompleteTable Is Nothing AndAlso Not pDS Is Nothing Then
            For Each dt As DataTable In pDS.Tables
                ' Upper-casing makes the name match case-insensitive; the name comes from the XML
                ' content, not from the file name.
                If dt.TableName.ToUpper = "T_LAYERNAMECOMPLETE" Then
                    pLayerNameCompleteTable = dt
                    Exit For
                End If
            Next
        End If
        Return pLayerNameCompleteTable
    End Function
    Friend Function getTable_LayerGroupByIndex(Index As Integer) As DataTable
        ' Find the table
        Dim dtRet As DataTable = Nothing
        If Not pDS Is Nothing Then
            For Each dt As DataTable In pDS.Tables
                ' Format pads to two digits, so Index 1 looks for "T_LAYGR_PART01" and Index 12
                ' for "T_LAYGR_PART12"; 123 becomes "T_LAYGR_PART123". Unlike the table above, the
                ' result is not cached.
                If dt.TableName.ToUpper = "T_LAYGR_PART" & Format(Index, "00") Then
                    dtRet = dt
                    Exit For
                End If
            Next
        End If
        Return dtRet
    End Function
    Friend Shared Function isDBConfigDirectory(DirName As String) As Boolean
        Dim bRet As Boolean = False
        If My.Computer.FileSystem.DirectoryExists(DirName) Then
            ' Only checks that both files exist; it does not read them or check how many tables
            ' they hold.
            bRet = My.Computer.FileSystem.FileExists(My.Computer.FileSystem.CombinePath(DirName, "T_LayGr_Part01.xml")) _
                         AndAlso My.Computer.FileSystem.FileExists(My.Computer.FileSystem.CombinePath(DirName, "T_LayerNameComplete.xml"))
        End If
        Return bRet
    End Function
    ''' <summary>
    ''' A plain holder of seven strings, each starting as an empty string; nothing here fills it
    ''' from the loaded tables.
    ''' </summary>
    <Serializable()> Public Class T_LayerNameComplete
        Private pLayerPartStr As String = ""
        Private pDescriptionShort_DE As String = ""
        Private pDescriptionShort_EN As String = ""
        Private pDescriptionLong_DE As String = ""
        Private pDescriptionLong_EN As String = ""
        Private pAutoCombineFilter As String = ""
        Private pAutoCombineExlude As String = ""

        Property LayerPartStr As String
            Get
                Return pLayerPartStr
            End Get
            Set(value As String)
                pLayerPartStr = value
            End Set
        End Property
        Property DescriptionShort_DE As String
            Get
                Return pDescriptionShort_DE
            End Get
            Set(value As String)
                pDescriptionShort_DE = value
            End Set
        End Property
        Property DescriptionShort_EN As String
            Get
                Return pDescriptionShort_EN
            End Get
            Set(value As String)
                pDescriptionShort_EN = value
            End Set
        End Property
        Property DescriptionLong_DE As String
            Get
                Return pDescriptionLong_DE
            End Get
            Set(value As String)
                pDescriptionLong_DE = value
            End Set
        End Property
        Property DescriptionLong_EN As String
            Get
                Return pDescriptionLong_EN
            End Get
            Set(value As String)
                pDescriptionLong_EN = value
            End Set
        End Property
        Property AutoCombineFilter As String
            Get
                Return pAutoCombineFilter
            End Get
            Set(value As String)
                pAutoCombineFilter = value
            End Set
        End Property
        Property AutoCombineExlude As String
            Get
                Return pAutoCombineExlude
            End Get
            Set(value As String)
                pAutoCombineExlude = value
            End Set
        End Property
    End Class
End Class
