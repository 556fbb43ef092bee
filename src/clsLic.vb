Imports System.Text

''' <summary>
''' The Base64 layer of the internet server's protocol (text as UTF-8).
''' </summary>
Public Class clsLic
    Public Function Base64Encode(ByVal plainText As String) As String
        Return Convert.ToBase64String(Encoding.UTF8.GetBytes(plainText))
    End Function

    Public Function Base64Decode(ByVal base64Text As String) As String
        Return Encoding.UTF8.GetString(Convert.FromBase64String(base64Text))
    End Function
End Class
