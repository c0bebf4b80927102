' Forwards arguments to Encrypt.Crypt only when the access code matches a fixed value.
#Region " DEVMEMO Class Util "
Public Class clsUtil
    Function CE(ByVal accessCode As String, ByVal text As String, ByVal key As String, ByVal flag As String) As String
        Try
            If accessCode = "30051965" Then
                CE = Encrypt.Crypt(text, key, flag)
            Else
                CE = ""
                Exit Function
            End If
        Catch
            ' Errors also yield an empty string, just like a rejected code.
            CE = ""
        End Try
    End Function
End Class
#End Region
