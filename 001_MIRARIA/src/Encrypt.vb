Option Strict Off
Option Explicit On
Module Encrypt
	
	
	'Purpose : Encrypts and Decrypts strings
	
	Friend Function Crypt(ByVal Action As String, ByVal sKey As String, ByVal sSrc As String) As String
		
		Dim KeyPos, ValuePos As Integer
		Dim Residual As Integer
		Dim Index As Integer
		Dim Pivot As Integer
		Dim Dest As String
		Dim Chip As String
		Dim Temp As String
		Dim Code As Integer
		
		If sSrc.Length <= 1 OrElse sKey Is Nothing OrElse sKey.Length < 1 Then
			Crypt = ""
			Exit Function
		End If
		
		Select Case Action
			Case "E"
				
				Dim RandomBytes(0) As Byte
				Dim Generator As New System.Security.Cryptography.RNGCryptoServiceProvider()
				Generator.GetBytes(RandomBytes)
				ValuePos = RandomBytes(0) Mod 255 + 1
				If ValuePos > 255 Then
					ValuePos = 1
				End If
				Dest = Hex(ValuePos)
				
				Code = Dest.Length
				If Code = 1 Then
					Dest = "0" & Dest
				ElseIf Code > 2 Then 
					Dest = "01"
				End If
				
				For Index = 0 To sSrc.Length - 1
					Pivot = AscW(sSrc.Substring(Index, 1))
					If Pivot > 127 Then
						Pivot = Asc(sSrc.Substring(Index, 1))
						If Pivot < 0 Or Pivot > 255 Then
							Pivot = Asc("A")
							MsgBox("Invalid character code in source string (outside ASCII range).", MsgBoxStyle.Information, "Info screen - Warning")
						End If
					End If
					Residual = (Pivot + ValuePos) Mod 255
					
					KeyPos = Index Mod sKey.Length
					Pivot = AscW(sKey.Substring(KeyPos, 1))
					Pivot = Pivot Mod 256
					
					Residual = Residual Xor Pivot
					
					Temp = Hex(Residual)
					If Len(Temp) = 1 Then Temp = "0" & Temp
					If Len(Temp) > 2 Then Temp = "01"
					
					Dest = Dest & Temp
					ValuePos = Residual
				Next Index
				
			Case "D"
				
				sSrc = sSrc.Trim()
				ValuePos = Val("&H" & sSrc.Substring(0, 2).Trim())
				
				KeyPos = -1
				
				For Index = 2 To sSrc.Length - 2 Step 2
					
					Residual = Val("&H" & sSrc.Substring(Index, 2).Trim())
					
					KeyPos = KeyPos + 1
					If KeyPos > sKey.Length - 1 Then KeyPos = 0
					
					Pivot = AscW(sKey.Substring(KeyPos, 1))
					Pivot = Pivot Mod 256
					
					Code = Residual Xor Pivot
					
					If Code <= ValuePos Then
						Code = Code - (ValuePos - 255)
					Else
						Code = Code - ValuePos
					End If
					
					If Code < 0 Or Code > 255 Then
						Code = Asc("A")
					ElseIf Code < 128 Then 
						Chip = ChrW(Code)
					Else
						Chip = Chr(Code)
					End If
					Dest = Dest & Chip
					
					ValuePos = Residual
					
				Next Index
				
			Case Else
				Dest = ""
				
		End Select
		
		Crypt = Dest
	End Function
End Module
