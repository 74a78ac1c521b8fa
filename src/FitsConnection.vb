''' <summary>
''' 新版連線物件: an ADODB.Connection that gives the SQL pieces of its database (bmADODB.SetDBType)
''' </summary>
Public Class FitsConnection
    Inherits ADODB.Connection

    ''' <summary>
    ''' SQL for the current date and time
    ''' </summary>
    Public Function GetDateString() As String
        Return gGetDate
    End Function

    ''' <summary>
    ''' RNo of the row just inserted on this connection
    ''' </summary>
    Public Function GetNewRNo() As String
        Return Me.Execute(gGetNEWRNO).Fields(0).Value & ""
    End Function

    Public Function QuotDate(ByVal psDate As String) As String
        Return bmBase.QuotDate(psDate)
    End Function

    Public Function DelByRNo(ByVal psTableName As String, ByVal psRNo As String) As Boolean
        Return DeleteByRNo(psTableName, psRNo, Me)
    End Function

    ''' <summary>
    ''' Whether the table is in this connection's database (bmADODB.LoadTextToDB)
    ''' </summary>
    Public Function TableExists(ByVal psTableName As String) As Boolean
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = Me
        cmd.CommandText = "Select * From information_schema.tables Where upper(table_name) = upper(?)"
        cmd.Parameters.Append(New ADODB.Parameter With {.Value = psTableName})
        Return Not cmd.Execute.EOF
    End Function
End Class
