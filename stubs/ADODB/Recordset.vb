' Stand-in for ADODB.Recordset, Fields and Field: runs the SQL on the Connection's PostgreSQL
' connection and holds its rows; Field.Type follows the PostgreSQL column type.
Imports Npgsql

Public Class Recordset
    Private mszSource As String
    Private moConnection As Connection
    Friend maoZeilen As List(Of Object())
    Friend mlngPosition As Integer
    Public ReadOnly Property Fields As Fields
    Public ReadOnly Property CursorType As CursorTypeEnum

    ''' <summary>
    ''' LockType is accepted but ignored in this stub, whereas ADO applies it.
    ''' </summary>
    Public Sub Open(ByVal Source As String, ByVal ActiveConnection As Connection, Optional ByVal CursorType As CursorTypeEnum = CursorTypeEnum.adOpenForwardOnly, Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockReadOnly)
        mszSource = Source
        moConnection = ActiveConnection
        _CursorType = CursorType
        Requery()
    End Sub

    Public Sub Requery()
        Using oCommand As New NpgsqlCommand(mszSource, moConnection.oNpgsqlConnection), oReader As NpgsqlDataReader = oCommand.ExecuteReader()
            _Fields = New Fields(Me, oReader.GetColumnSchema())
            maoZeilen = New List(Of Object())
            While oReader.Read()
                Dim aoWerte(oReader.FieldCount - 1) As Object
                oReader.GetValues(aoWerte)
                maoZeilen.Add(aoWerte)
            End While
        End Using
        mlngPosition = 0
    End Sub

    ' 0 geschlossen, 1 geöffnet
    Public ReadOnly Property State As Integer
        Get
            Return If(maoZeilen Is Nothing, 0, 1)
        End Get
    End Property

    ' Ohne MovePrevious steht der Datensatzzeiger nur in einer leeren Menge vor dem ersten Satz.
    Public ReadOnly Property BOF As Boolean
        Get
            Return maoZeilen.Count = 0
        End Get
    End Property

    Public ReadOnly Property EOF As Boolean
        Get
            Return mlngPosition >= maoZeilen.Count
        End Get
    End Property

    ' Wie ADO über SQL Server: -1 für Vorwärts- und dynamische Cursor
    Public ReadOnly Property RecordCount As Integer
        Get
            If CursorType = CursorTypeEnum.adOpenForwardOnly Or CursorType = CursorTypeEnum.adOpenDynamic Then Return -1
            Return maoZeilen.Count
        End Get
    End Property

    Public Sub MoveFirst()
        mlngPosition = 0
    End Sub

    Public Sub MoveNext()
        ' At EOF this stub just keeps counting. ADO raises an error when MoveNext is called while
        ' EOF is already True.
        mlngPosition += 1
    End Sub

    Public Sub MoveLast()
        mlngPosition = maoZeilen.Count - 1
    End Sub
End Class

Public Class Fields
    Private ReadOnly moRecordset As Recordset
    Private ReadOnly maoSpalten As List(Of Schema.NpgsqlDbColumn)

    Friend Sub New(ByVal oRecordset As Recordset, ByVal aoSpalten As IEnumerable(Of Schema.NpgsqlDbColumn))
        moRecordset = oRecordset
        maoSpalten = New List(Of Schema.NpgsqlDbColumn)(aoSpalten)
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return maoSpalten.Count
        End Get
    End Property

    ' Nach Nummer oder, ohne Rücksicht auf Groß- und Kleinschreibung, nach Name
    Default Public ReadOnly Property Item(ByVal oIndex As Object) As Field
        Get
            Dim lngNr As Integer
            If TypeOf oIndex Is String Then
                lngNr = maoSpalten.FindIndex(Function(o) String.Equals(o.ColumnName, oIndex, StringComparison.OrdinalIgnoreCase))
                If lngNr < 0 Then Throw New IndexOutOfRangeException(oIndex)
            Else
                lngNr = oIndex
            End If
            Return New Field(moRecordset, lngNr, maoSpalten(lngNr))
        End Get
    End Property
End Class

Public Class Field
    Private ReadOnly moRecordset As Recordset
    Private ReadOnly mlngNr As Integer
    Public ReadOnly Property Name As String
    Public ReadOnly Property Type As DataTypeEnum
    Public ReadOnly Property DefinedSize As Integer

    Friend Sub New(ByVal oRecordset As Recordset, ByVal lngNr As Integer, ByVal oSpalte As Schema.NpgsqlDbColumn)
        moRecordset = oRecordset
        mlngNr = lngNr
        _Name = oSpalte.ColumnName
        _DefinedSize = oSpalte.ColumnSize.GetValueOrDefault(-1)
        ' Any other column type leaves Type at 0 in this stub, whereas ADO reports a data type for
        ' every field.
        Select Case oSpalte.PostgresType.Name
            Case "character varying" : _Type = DataTypeEnum.adVarChar
            Case "character" : _Type = DataTypeEnum.adChar
            Case "text" : _Type = DataTypeEnum.adLongVarChar
        End Select
    End Sub

    ' DBNull bei NULL
    Public ReadOnly Property Value As Object
        Get
            Return moRecordset.maoZeilen(moRecordset.mlngPosition)(mlngNr)
        End Get
    End Property
End Class
