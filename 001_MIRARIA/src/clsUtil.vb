Option Strict Off
Option Explicit On
Public Class clsUtil
	
	''' <summary>
	''' Calls Crypt only when the access code matches. A mismatch or any exception returns an empty
	''' string.
	''' </summary>
	Public Function CE(ByVal sAccessCode As String, ByVal sAction As String, ByVal sKey As String, ByVal sSrc As String) As String
		Try
			If sAccessCode <> "ACCESS_CODE_PLACEHOLDER" Then
				CE = ""
				Exit Function
			End If
			CE = Crypt(sAction, sKey, sSrc)
		Catch ex As Exception
			CE = ""
		End Try
	End Function
End Class
