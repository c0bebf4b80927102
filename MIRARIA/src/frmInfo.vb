''' <summary>
''' Unlock dialog that Pr() shows when PCk answers 9258. dVal becomes 9257 only when Rg accepts a
''' code; closing the dialog leaves 9258.
''' </summary>
Public Class frmInfo
    Inherits Form

    ''' <summary>
    ''' Set by the caller before the form is shown; OnLoad and the button handlers only read them.
    ''' </summary>
    Public sWebServiceAddressForTest, sProduct, sSN, sGarbColl, sWhat As String
    Public sBoxCodeForXUnlock, sBoxCodeIsWhere, sPhoneFaxButtons, sPhoneFax As String
    ''' <summary>
    ''' Must be set before a nonblank code reaches Store, which leaves the verdict on the code to
    ''' its Rg.
    ''' </summary>
    Public objBL As clsRALBETO_Pro
    Public dVal As Double = 9258

    Friend txtBoxCode As New TextBox, txtEmail As New TextBox, txtCode As New TextBox
    Friend chkNewsletter As New CheckBox With {.Text = "Send me the newsletter", .AutoSize = True}
    Friend WithEvents btnInternet As New Button With {.Text = "Unlock over the Internet", .AutoSize = True}
    Friend WithEvents btnPhoneFax As New Button With {.AutoSize = True}
    Friend WithEvents btnCode As New Button With {.Text = "Unlock with this code", .AutoSize = True}

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Text = "Unlock the " & sWhat
        Width = 560
        Height = 380
        btnPhoneFax.Text = sPhoneFaxButtons
        txtBoxCode.Width = 300
        txtEmail.Width = 300
        txtCode.Width = 300
        Dim oPanel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .WrapContents = False}
        ' The panel stacks top-down without wrapping, so the controls appear in exactly this array
        ' order.
        oPanel.Controls.AddRange(New Control() {Caption(sBoxCodeForXUnlock), Caption("Serial number: " & sSN), Caption(sBoxCodeIsWhere),
            Caption("CD box code:"), txtBoxCode, Caption("E-mail:"), txtEmail, chkNewsletter, btnInternet,
            Caption("Unlock code (by phone or fax):"), txtCode, btnCode, btnPhoneFax})
        Controls.Add(oPanel)
        ' Called last, so Load handlers run after the panel and its controls are in place.
        MyBase.OnLoad(e)
    End Sub

    Private Function Caption(ByVal sText As String) As Label
        Return New Label With {.Text = sText, .AutoSize = True}
    End Function

    Private Sub btnInternet_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnInternet.Click
        Dim sCode As String
        Try
            Using oClient As New System.Net.WebClient
                ' The page text is discarded. The download only tests that the address answers,
                ' and any failure throws into the Catch before the service is called.
                oClient.DownloadString(sWebServiceAddressForTest)
            End Using
            sCode = New RalbetoUnlockWebService.Service().GetUnlockCode(sProduct, txtBoxCode.Text.Trim(), sSN, txtEmail.Text.Trim(), chkNewsletter.Checked)
        Catch ex As Exception
            ' On any failure Store is skipped, so dVal stays 9258 and the dialog stays open.
            MsgBox("The unlock service gave no code." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Unlock over the Internet")
            Return
        End Try
        Store(sCode)
    End Sub

    Private Sub btnCode_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCode.Click
        ' Passed untrimmed: Store trims only for its emptiness test and hands Rg the text as
        ' typed.
        Store(txtCode.Text)
    End Sub

    Private Sub btnPhoneFax_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPhoneFax.Click
        MsgBox(sPhoneFax, MsgBoxStyle.Information, sPhoneFaxButtons)
    End Sub

    Private Sub Store(ByVal sCode As String)
        Dim sMsg As String = ""
        ' Rg cannot take a code that is empty once its spaces and dashes are gone: it is refused here.
        If Replace(Trim(sCode), "-", "") = "" Then
            MsgBox("There is no unlock code to check.", MsgBoxStyle.Exclamation, "Unlock")
        ElseIf objBL.Rg(sCode, sMsg) Then
            ' sMsg starts empty, so an accepted code shows a message only when text is in it after
            ' Rg; a refusal shows sMsg even when it is blank.
            If sMsg <> "" Then MsgBox(sMsg, MsgBoxStyle.Information, "Unlock")
            dVal = 9257
            Close()
        Else
            MsgBox(sMsg, MsgBoxStyle.Exclamation, "Unlock")
        End If
    End Sub

End Class
