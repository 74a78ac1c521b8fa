' Stand-in for the ADODB library (Microsoft ActiveX Data Objects, a COM library that is not on this
' machine). Only the members that AP103 calls are here; the work is handed on to Npgsql, so the
' connection reaches PostgreSQL. Members that only the Access and MS SQL branches reach, and that
' this stand-in cannot do, throw NotSupportedException.
Imports Npgsql

Public Enum DataTypeEnum
    adSmallInt = 2
    adInteger = 3
    adSingle = 4
    adDouble = 5
    adCurrency = 6
    adDate = 7
    adBSTR = 8
    adDecimal = 14
    adTinyInt = 16
    adUnsignedTinyInt = 17
    adUnsignedSmallInt = 18
    adUnsignedInt = 19
    adBigInt = 20
    adUnsignedBigInt = 21
    adFileTime = 64
    adChar = 129
    adWChar = 130
    adNumeric = 131
    adDBDate = 133
    adDBTime = 134
    adDBTimeStamp = 135
    adVarChar = 200
    adLongVarChar = 201
    adVarWChar = 202
    adLongVarWChar = 203
End Enum

Public Enum ParameterDirectionEnum
    adParamInput = 1
End Enum

Public Enum CommandTypeEnum
    adCmdText = 1
    adCmdStoredProc = 4
End Enum

Public Enum ExecuteOptionEnum
    adExecuteNoRecords = 128
End Enum

Public Enum CursorTypeEnum
    adOpenDynamic = 2
End Enum

Public Enum LockTypeEnum
    adLockPessimistic = 2
End Enum

''' <summary>
''' An ADO style connection string: Provider goes to the Provider property, the rest to Npgsql.
''' </summary>
Public Class Connection
    Private mConn As NpgsqlConnection

    Public Property ConnectionString As String = ""
    Public Property ConnectionTimeout As Integer = 15
    Public Property CommandTimeout As Integer = 30

    Public ReadOnly Property Provider As String
        Get
            For Each part As String In ConnectionString.Split(";"c)
                Dim kv() As String = part.Split(New Char() {"="c}, 2)
                If kv.Length = 2 AndAlso kv(0).Trim.ToLower = "provider" Then Return kv(1).Trim
            Next
            Return ""
        End Get
    End Property

    Public Sub Open(Optional ByVal psConnectionString As String = "")
        If psConnectionString <> "" Then ConnectionString = psConnectionString
        Dim rest As New List(Of String)
        For Each part As String In ConnectionString.Split(";"c)
            If part.Trim <> "" AndAlso Not part.Trim.ToLower.StartsWith("provider=") Then rest.Add(part)
        Next
        Dim builder As New NpgsqlConnectionStringBuilder(String.Join(";", rest))
        builder.Timeout = ConnectionTimeout
        mConn = New NpgsqlConnection(builder.ConnectionString)
        mConn.Open()
    End Sub

    ''' <summary>
    ''' Options is ignored, so adExecuteNoRecords still runs a reader and returns a Recordset. In
    ''' ADO the options tell how to read CommandText and can ask that no recordset be returned.
    ''' </summary>
    Public Function Execute(ByVal CommandText As String, Optional ByRef RecordsAffected As Integer = 0, Optional ByVal Options As Integer = -1) As Recordset
        Return Run(CommandText, Nothing, RecordsAffected, CommandTimeout)
    End Function

    ''' <summary>
    ''' Runs the SQL and loads the rows it returns; "?" markers take the parameters in order.
    ''' </summary>
    Friend Function Run(ByVal psSQL As String, ByVal pParams As Parameters, ByRef piAffected As Integer, ByVal piTimeout As Integer) As Recordset
        If mConn Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
        Using cmd As New NpgsqlCommand(psSQL, mConn)
            cmd.CommandTimeout = piTimeout
            If pParams IsNot Nothing AndAlso pParams.Count > 0 Then
                Dim parts() As String = psSQL.Split("?"c)
                Dim sql As New Text.StringBuilder(parts(0))
                For i As Integer = 1 To parts.Length - 1
                    sql.Append("$" & i).Append(parts(i))
                    ' Only Value is passed, so Npgsql infers the type. The Type, Size and Name of
                    ' each Parameter are not used, whereas ADO binds each parameter by its
                    ' declared Type and Size.
                    cmd.Parameters.Add(New NpgsqlParameter() With {.Value = If(pParams(i - 1).Value, DBNull.Value)})
                Next
                cmd.CommandText = sql.ToString
            End If
            Using reader As NpgsqlDataReader = cmd.ExecuteReader()
                Dim rs As New Recordset(reader)
                piAffected = reader.RecordsAffected
                Return rs
            End Using
        End Using
    End Function
End Class

Public Class Recordset
    Private mFields As New Fields(Me)
    Friend Names As New List(Of String)
    Friend Types As New List(Of DataTypeEnum)
    Friend Rows As New List(Of Object())
    Friend Position As Integer

    Public Sub New()
    End Sub

    Friend Sub New(ByVal reader As NpgsqlDataReader)
        Load(reader)
    End Sub

    Private Sub Load(ByVal reader As NpgsqlDataReader)
        Names.Clear() : Types.Clear() : Rows.Clear() : Position = 0
        For i As Integer = 0 To reader.FieldCount - 1
            Names.Add(reader.GetName(i))
            Types.Add(AdoType(reader.GetFieldType(i), reader.GetDataTypeName(i)))
        Next
        Do While reader.Read()
            Dim values(reader.FieldCount - 1) As Object
            reader.GetValues(values)
            Rows.Add(values)
        Loop
    End Sub

    Private Shared Function AdoType(ByVal pType As Type, ByVal psPgType As String) As DataTypeEnum
        Select Case Type.GetTypeCode(pType)
            Case TypeCode.Int16 : Return DataTypeEnum.adSmallInt
            Case TypeCode.Int32 : Return DataTypeEnum.adInteger
            Case TypeCode.Int64 : Return DataTypeEnum.adBigInt
            Case TypeCode.Decimal : Return DataTypeEnum.adNumeric
            Case TypeCode.Single : Return DataTypeEnum.adSingle
            Case TypeCode.Double : Return DataTypeEnum.adDouble
            Case TypeCode.DateTime
                If psPgType = "date" Then Return DataTypeEnum.adDBDate
                Return DataTypeEnum.adDBTimeStamp
        End Select
        If pType Is GetType(TimeSpan) Then Return DataTypeEnum.adDBTime
        Return DataTypeEnum.adVarWChar
    End Function

    Public ReadOnly Property EOF As Boolean
        Get
            Return Position >= Rows.Count
        End Get
    End Property

    Public ReadOnly Property Fields As Fields
        Get
            Return mFields
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Object) As Field
        Get
            Return mFields(Index)
        End Get
    End Property

    ''' <summary>
    ''' Moving past the last row only raises Position, and EOF stays True. ADO raises an error when
    ''' MoveNext is called at EOF.
    ''' </summary>
    Public Sub MoveNext()
        Position += 1
    End Sub

    ''' <summary>
    ''' Only the rows are dropped, so the fields and EOF can still be read afterwards. ADO raises an
    ''' error on any use of a closed Recordset.
    ''' </summary>
    Public Sub Close()
        Rows.Clear()
    End Sub

    ''' <summary>
    ''' Loads the rows of the query; the Recordset stays read-only.
    ''' </summary>
    Public Sub Open(ByVal Source As Object, ByVal ActiveConnection As Connection, Optional ByVal CursorType As CursorTypeEnum = CursorTypeEnum.adOpenDynamic, Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockPessimistic)
        ' Source must be SQL text and the cursor and lock types are ignored, so the rows are a
        ' fixed copy. ADO also takes a table name or a Command and honors the cursor and lock
        ' types.
        Dim rs As Recordset = ActiveConnection.Execute(CStr(Source))
        Names = rs.Names : Types = rs.Types : Rows = rs.Rows : Position = 0
    End Sub

    Public Sub AddNew()
        Throw New NotSupportedException("ADODB stand-in: a Recordset is read-only; AddNew is not supported.")
    End Sub

    Public Sub Update()
        Throw New NotSupportedException("ADODB stand-in: a Recordset is read-only; Update is not supported.")
    End Sub

    ''' <summary>
    ''' Drops the pending edits: a read-only Recordset has none.
    ''' </summary>
    Public Sub CancelUpdate()
    End Sub
End Class

Public Class Fields
    Private mRs As Recordset

    Friend Sub New(ByVal pRs As Recordset)
        mRs = pRs
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return mRs.Names.Count
        End Get
    End Property

    ''' <summary>
    ''' By index, or by name ignoring case.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As Field
        Get
            If TypeOf Index Is String Then
                Dim i As Integer = mRs.Names.FindIndex(Function(n) String.Equals(n, CStr(Index), StringComparison.OrdinalIgnoreCase))
                If i < 0 Then Throw New IndexOutOfRangeException("No field named " & CStr(Index))
                Return New Field(mRs, i)
            End If
            Return New Field(mRs, CInt(Index))
        End Get
    End Property
End Class

Public Class Field
    Private mRs As Recordset
    Private mIndex As Integer

    Friend Sub New(ByVal pRs As Recordset, ByVal piIndex As Integer)
        If piIndex < 0 OrElse piIndex >= pRs.Names.Count Then Throw New IndexOutOfRangeException("No field " & piIndex)
        mRs = pRs
        mIndex = piIndex
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return mRs.Names(mIndex)
        End Get
    End Property

    Public ReadOnly Property Type As DataTypeEnum
        Get
            Return mRs.Types(mIndex)
        End Get
    End Property

    ''' <summary>
    ''' The value in the current row; DBNull for NULL.
    ''' </summary>
    Public Property Value As Object
        Get
            If mRs.EOF Then Throw New InvalidOperationException("No current record.")
            Return mRs.Rows(mRs.Position)(mIndex)
        End Get
        Set(ByVal pValue As Object)
            If mRs.EOF Then Throw New InvalidOperationException("No current record.")
            mRs.Rows(mRs.Position)(mIndex) = pValue
        End Set
    End Property
End Class

Public Class Command
    Public Property ActiveConnection As Connection
    Public Property CommandText As String = ""
    Public Property CommandTimeout As Integer = 30
    Public Property CommandType As CommandTypeEnum = CommandTypeEnum.adCmdText
    Public ReadOnly Property Parameters As New Parameters

    Public Function Execute(Optional ByRef RecordsAffected As Integer = 0, Optional ByVal Params As Object = Nothing, Optional ByVal Options As Integer = -1) As Recordset
        If CommandType = CommandTypeEnum.adCmdStoredProc Then
            Throw New NotSupportedException("ADODB stand-in: stored procedure commands are not supported.")
        End If
        Return ActiveConnection.Run(CommandText, Parameters, RecordsAffected, CommandTimeout)
    End Function
End Class

Public Class Parameters
    Private mList As New List(Of Parameter)

    Public Sub Append(ByVal pParam As Parameter)
        mList.Add(pParam)
    End Sub

    Public Sub Refresh()
        Throw New NotSupportedException("ADODB stand-in: Parameters.Refresh (reading a stored procedure's parameters) is not supported.")
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return mList.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As Parameter
        Get
            Return mList(Index)
        End Get
    End Property
End Class

Public Class Parameter
    Public Property Name As String = ""
    Public Property Type As DataTypeEnum
    Public Property Direction As ParameterDirectionEnum = ParameterDirectionEnum.adParamInput
    Public Property Size As Integer
    Public Property Value As Object
End Class
