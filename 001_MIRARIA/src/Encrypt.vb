Option Strict Off
Option Explicit On
Module Encrypt
	
	
	'Purpose : Encrypts and Decrypts strings
	
	Friend Function Crypt(ByVal Action As String, ByVal sKey As String, ByVal sSrc As String) As String
		
		Dim KeyPos, Offset As Integer
		Dim CipherCode As Integer
		Dim Index As Integer
		Dim CharCode As Integer
		Dim Dest As String
		Dim PlainChar As String
		Dim Temp As String
		Dim Code As Integer
		
		' A source of zero or one character, or a missing or empty key, returns an empty string
		' without encrypting or decrypting.
		If sSrc.Length <= 1 OrElse sKey Is Nothing OrElse sKey.Length < 1 Then
			Crypt = ""
			Exit Function
		End If
		
		Select Case Action
			Case "E"
				
				Dim RandomBytes(0) As Byte
				Dim Generator As New System.Security.Cryptography.RNGCryptoServiceProvider()
				Generator.GetBytes(RandomBytes)
				' One random byte sets the starting offset in the range 1 to 255: byte 0 gives 1,
				' byte 254 gives 255, and byte 255 wraps to 1.
				Offset = RandomBytes(0) Mod 255 + 1
				If Offset > 255 Then
					Offset = 1
				End If
				' The offset is written as the first two hex digits, so decryption can read it
				' back first.
				Dest = Hex(Offset)
				
				Code = Dest.Length
				If Code = 1 Then
					Dest = "0" & Dest
				ElseIf Code > 2 Then 
					Dest = "01"
				End If
				
				' Example: 'A' (65) with offset 16 gives 81, and key character 'k' (107) Xor 81
				' gives 58, written "3A".
				For Index = 0 To sSrc.Length - 1
					CharCode = AscW(sSrc.Substring(Index, 1))
					If CharCode > 127 Then
						CharCode = Asc(sSrc.Substring(Index, 1))
						If CharCode < 0 Or CharCode > 255 Then
							CharCode = Asc("A")
							MsgBox("Invalid character code in source string (outside ASCII range).", MsgBoxStyle.Information, "Info screen - Warning")
						End If
					End If
					CipherCode = (CharCode + Offset) Mod 255
					
					KeyPos = Index Mod sKey.Length
					CharCode = AscW(sKey.Substring(KeyPos, 1))
					CharCode = CharCode Mod 256
					
					CipherCode = CipherCode Xor CharCode
					
					Temp = Hex(CipherCode)
					If Len(Temp) = 1 Then Temp = "0" & Temp
					If Len(Temp) > 2 Then Temp = "01"
					
					Dest = Dest & Temp
					' Each cipher value becomes the next offset, so changing one character changes
					' every later pair.
					Offset = CipherCode
				Next Index
				
			Case "D"
				
				sSrc = sSrc.Trim()
				Offset = Val("&H" & sSrc.Substring(0, 2).Trim())
				
				KeyPos = -1
				
				For Index = 2 To sSrc.Length - 2 Step 2
					
					CipherCode = Val("&H" & sSrc.Substring(Index, 2).Trim())
					
					KeyPos = KeyPos + 1
					' Cycles through the key from position 0, matching Index Mod length in
					' encryption.
					If KeyPos > sKey.Length - 1 Then KeyPos = 0
					
					CharCode = AscW(sKey.Substring(KeyPos, 1))
					CharCode = CharCode Mod 256
					
					Code = CipherCode Xor CharCode
					
					' This undoes (x + offset) Mod 255. Example: 65 with offset 200 encrypted to
					' 10, and 10 <= 200, so 10 - (200 - 255) = 65.
					If Code <= Offset Then
						Code = Code - (Offset - 255)
					Else
						Code = Code - Offset
					End If
					
					If Code < 0 Or Code > 255 Then
						Code = Asc("A")
					ElseIf Code < 128 Then 
						PlainChar = ChrW(Code)
					Else
						PlainChar = Chr(Code)
					End If
					Dest = Dest & PlainChar
					
					' The raw cipher value, not the decoded character, carries forward, as in
					' encryption.
					Offset = CipherCode
					
				Next Index
				
			Case Else
				Dest = ""
				
		End Select
		
		Crypt = Dest
	End Function
End Module
