' Read-only shared properties that describe the running executable from its startup folder and
' assembly metadata, and report whether another copy is already running. The file-time and
' instance checks reuse the folder and assembly-name properties, so both depend on the executable
' being named after its assembly.
Imports System.IO
Friend Class App
    Public Shared ReadOnly Property Path() As String
        Get
            Return Application.StartupPath
        End Get
    End Property

    Public Shared ReadOnly Property EXEName() As String
        Get
            Return My.Application.Info.AssemblyName
        End Get
    End Property

    Public Shared ReadOnly Property Version() As String
        Get
            Return My.Application.Info.Version.ToString
        End Get
    End Property

    Public Shared ReadOnly Property Title() As String
        Get
            Return My.Application.Info.Title
        End Get
    End Property

    Public Shared ReadOnly Property UpdateDate() As String
        Get
            Dim aFile As String, aFileInfo As FileInfo
            ' Assumes the file is the assembly name plus ".exe" in the startup folder; if no such
            ' file exists, FileInfo returns a placeholder time instead of failing.
            aFile = Path & "\" & EXEName & ".exe"
            aFileInfo = New FileInfo(aFile)
            ' The year-first, 24-hour format makes the text sort in time order.
            Return Format(aFileInfo.LastWriteTime, "yyyy-MM-dd HH:mm:ss")
        End Get
    End Property

    Public Shared ReadOnly Property PrevInstance() As Boolean
        ''************************************************************
        '' 功能: 是否已有前一个执行档在運作中
        '' Note: VS_2005 do not need to use this routine, since we can set by System Constant
        '************************************************************
        Get
            Dim strExeName As String
            strExeName = EXEName()
            ''*** 已有前一个执行档在執行
            If Process.GetProcessesByName(strExeName).Length > 1 Then Return True

            ''*** 沒有前一个执行档在執行
            Return False
        End Get
    End Property

End Class
