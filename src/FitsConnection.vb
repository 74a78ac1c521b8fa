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
End Class
