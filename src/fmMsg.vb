''' <summary>
''' Modal message and confirmation dialog whose entry points fill txtMsg, the title and the buttons,
''' then block on ShowDialog and turn its result into a Boolean. Empty titles and button texts fall
''' back to fixed strings passed through _T, and the Load handler passes the current button captions
''' through _T as well. DialogResult.OK gives True. When the OK button is hidden, any other way of
''' closing also gives True. Each call sets cmdOK.Visible itself, so a previous call's setting does
''' not carry over.
''' </summary>
Public Class fmMsg

    Function Sure(ByVal psMsg As String, Optional ByVal psTitle As String = "", _
        Optional ByVal psOKButtonText As String = "", _
        Optional ByVal psCancelButtonText As String = "") As Boolean ' 20080114
        '顯示訊息

        txtMsg.Text = psMsg
        If psTitle = "" Then
            Me.Text = _T("訊息視窗", "")
        Else
            Me.Text = psTitle
        End If

        cmdOK.Visible = True
        If psOKButtonText = "" Then
            cmdOK.Text = _T("確定", "")
        Else
            cmdOK.Text = psOKButtonText
        End If
        If psCancelButtonText = "" Then
            cmdExit.Text = _T("取消", "")
        Else
            cmdExit.Text = psCancelButtonText
        End If

        If ShowDialog() = Windows.Forms.DialogResult.OK Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Function ShowMsg(ByVal psMsg As String, Optional ByVal psTitle As String = "", _
                                Optional ByVal pbReturn As Boolean = False) As Boolean
        '顯示訊息

        txtMsg.Text = psMsg
        If psTitle = "" Then
            Me.Text = _T("訊息視窗", "")
        Else
            Me.Text = psTitle
        End If

        ' With pbReturn False there is no OK button and any close returns True; with True, only OK
        ' returns True.
        cmdOK.Visible = pbReturn

        If Me.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Return True
        End If

        If pbReturn = False Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Function ShowMsg(ByVal psMsg As String, ByVal psTitle As String, _
                            ByVal psReturn As String) As Boolean
        '顯示訊息

        txtMsg.Text = psMsg
        Me.Text = psTitle

        '若psReturn="Y"表示有確認按鈕
        If UCase(psReturn) = "Y" Then
            cmdOK.Visible = True
        Else
            cmdOK.Visible = False
        End If

        If Me.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Return True
        End If

        If UCase(psReturn) <> "Y" Then
            Return True
        Else
            Return False
        End If

    End Function

    Private Sub fmMsg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        On Error Resume Next
        cmdOK.Text = _T(cmdOK.Text, "")
        cmdExit.Text = _T(cmdExit.Text, "")
    End Sub

End Class
