#Region "Imports statements"

Imports VB = Microsoft.VisualBasic
Imports System.Security.Cryptography

#End Region

#Region "Enumerations"

#End Region

#Region "Classes"

#End Region

#Region "Modules"

''' <summary>
''' Scrambles and unscrambles short strings, steps passwords in sequence and builds random keys.
''' </summary>
Friend Module modEncryption
	''' <summary>
	''' One shared cryptographic generator feeds every random draw that CreateKey makes through
	''' SecureRnd.
	''' </summary>
	Private ReadOnly KeyRandom As RandomNumberGenerator = RandomNumberGenerator.Create()

	'/////////////////////////////////////////////////////////////////////////////////
	'returns string scrambled by substituting every character for it's character value
	'exclusive-OR'd with a value from a Code string
	'/////////////////////////////////////////////////////////////////////////////////
	Function XOR_Translate(ByVal datastring As String, ByVal Code As String) As String
		Dim IntOuter As Short, IntInner As Short
		Dim CodePosition As Short, ReturnString As String

		' An empty Code would make Len(Code) zero in the Mod below, so a built-in default is used
		' instead.
		If Code = "" Then
			Code = "slifjlskdajfl"
		End If

		ReturnString = ""
		For IntOuter = 1 To Len(datastring)
			' The code index starts one character in and wraps. With a 13-character code,
			' character 1 uses code character 2 and character 13 uses code character 1.
			CodePosition = (IntOuter Mod Len(Code)) + 1
			ReturnString = ReturnString & Chr(Asc(Mid(datastring, IntOuter, 1)) Xor Asc(Mid(Code, CodePosition, 1)))
		Next

		' XOR undoes itself, so passing the result back with the same Code restores the input.
		XOR_Translate = ReturnString

	End Function
	
	'takes a string and either scrambles or unscrambles it based on the second parmeter
	Function Numeric_Translate(ByVal datastring As String, Optional ByRef ShouldDecrypt As Boolean = False) As String
		Dim IntOuter As Integer, intInner As Integer, ReturnString As String
		Dim intCharacterValue As Integer

		ReturnString = ""
		IntOuter = 1
		If ShouldDecrypt = True Then
			'break the string into 3-character sections, create a variable from
			'its value, and return the character represented by that number
			Do While IntOuter < Len(datastring)
				' Reads one fixed three-character slice for each output character.
				intCharacterValue = Val(Mid(datastring, IntOuter, 3))
				ReturnString = ReturnString & VB.Chr(intCharacterValue)

				'get the next slice
				IntOuter = IntOuter + 3
			Loop

		Else
			' Each character becomes its three-digit code, so "A" gives "065". Decoding depends on
			' every code taking exactly three digits.
			For IntOuter = 1 To Len(datastring)
				intCharacterValue = Asc(Mid(datastring, IntOuter, 1))
				ReturnString = ReturnString & VB.Format(intCharacterValue, "000")
			Next
		End If


		Numeric_Translate = ReturnString
	End Function
	
	'generate passwords in an orderly sequence
	Function GenerateSequentialPassword(ByVal strLastPassword As String) As String
		Dim intCounter As Integer
		Dim strCurrentChar As String
		Dim strReversedLastPassword As String
		Dim intCharacterPosition As Integer

		' The password works like a counter, and reversing it puts the last, fastest-changing
		' character at position 0.
		strReversedLastPassword = ReverseString(strLastPassword)
		intCharacterPosition = 0

		' A blank or all-space password becomes "!" repeated to the same length, and an empty one
		' stays empty.
		If Trim(strLastPassword) = "" Then
			GenerateSequentialPassword = New String("!"c, Len(strLastPassword))
		Else
			intCounter = 1
			Do While intCounter > 0
				If intCharacterPosition >= Len(strReversedLastPassword) Then
					strCurrentChar = "!"
				Else
					strCurrentChar = strReversedLastPassword.Chars(intCharacterPosition)
				End If

				'get the next character
				strCurrentChar = Chr(Asc(strCurrentChar) + 1)
				' These five characters are stepped over, so "<" becomes "=" and "#" becomes "$".
				If strCurrentChar = "<" Then strCurrentChar = Chr(Asc(strCurrentChar) + 1)
				If strCurrentChar = ">" Then strCurrentChar = Chr(Asc(strCurrentChar) + 1)
				If strCurrentChar = "[" Then strCurrentChar = Chr(Asc(strCurrentChar) + 1)
				If strCurrentChar = "]" Then strCurrentChar = Chr(Asc(strCurrentChar) + 1)
				If strCurrentChar = "#" Then strCurrentChar = Chr(Asc(strCurrentChar) + 1)
				' Past "~" (126) the character wraps to "!" and carries into the next position. A
				' carry past the end appends a character, so "~" becomes a double quote followed
				' by "!".
				If Asc(strCurrentChar) > 126 Then
					strCurrentChar = "!"
					strReversedLastPassword = VB.Left(strReversedLastPassword, intCharacterPosition) & strCurrentChar & VB.Right(strReversedLastPassword, Len(strReversedLastPassword) - (intCharacterPosition + 1))
					intCharacterPosition = intCharacterPosition + 1
				Else
					intCounter = 0
					If intCharacterPosition >= Len(strReversedLastPassword) Then
						strReversedLastPassword = strReversedLastPassword & strCurrentChar
					Else
						strReversedLastPassword = VB.Left(strReversedLastPassword, intCharacterPosition) & strCurrentChar & VB.Right(strReversedLastPassword, Len(strReversedLastPassword) - (intCharacterPosition + 1))
					End If
				End If
			Loop

			GenerateSequentialPassword = ReverseString(strReversedLastPassword)
		End If
	End Function

	''' <summary>
	''' The result builds up in the function's own return value, so an empty input returns Nothing
	''' rather than "".
	''' </summary>
	Function ReverseString(ByVal InStr As String) As String
		Dim intPointer As Integer

		For intPointer = InStr.Length - 1 To 0 Step -1
			ReverseString = ReverseString & InStr.Substring(intPointer, 1)
		Next

	End Function

	'returns a random value from 0 up to, but not including, 1
	Private Function SecureRnd() As Single
		' Keeps the low 24 bits of four random bytes and divides by 2^24. A Single holds 24 bits
		' exactly, so the result never rounds up to 1.
		Dim bytRandom(3) As Byte
		KeyRandom.GetBytes(bytRandom)
		Return CSng((BitConverter.ToUInt32(bytRandom, 0) And &HFFFFFFUI) / 16777216.0)
	End Function

	'generates a randomized key to use in our registration scheme
	Public Function CreateKey(Optional ByRef Length As Short = 5, Optional ByRef KeyType As Short = 0, Optional ByRef KeyFormat As String = "", Optional ByVal UpperAndLowercase As Boolean = True) As String
		Dim StringCounter As Integer, ReturnString As String, NextCharType As String
		Dim CharacterCode As Short

		If KeyFormat = "" Then
			If KeyType = 0 Then
				'generate a key based solely on the rules for the key type
				ReturnString = ""
				For StringCounter = 1 To Length
					' Draws of 0 to 9 become digits. From 10 upward, adding 55 or 87 gives a
					' letter, so 10 becomes "A" or "a".
					CharacterCode = Int(SecureRnd() * 36) - 1
					If CharacterCode >= 0 And CharacterCode < 10 Then
						'it's a number, so append it to the string
						ReturnString = ReturnString & VB.Format(CharacterCode, "0")
					ElseIf CharacterCode < 37 Then
						'it's a letter
						If UpperAndLowercase Then
							' With UpperAndLowercase set, a separate coin-flip draw picks each
							' letter's case.
							If Int(SecureRnd() * 2) = 1 Then
								ReturnString = ReturnString & VB.Chr(55 + CharacterCode)
							Else
								ReturnString = ReturnString & VB.Chr(87 + CharacterCode)
							End If
						Else
							ReturnString = ReturnString & VB.Chr(55 + CharacterCode)
						End If

					End If
				Next

				CreateKey = ReturnString
			End If

		Else
			'generate based on the format string - if the code can't use a character from the
			'format string then the character in the format is instead used
			'
			'Format Syntax:
			'	N - Numeric Characters (0-9)
			'	A - Alphabetic Characters (a-z)
			'	? - Alphanumeric Characters (a-z and 0-9)
			'	~ - Funky Punctuation Characters
			'	^ - Extended Ascii-Characters above 127
			KeyFormat = VB.UCase(KeyFormat)
			' The format is uppercased first, so lowercase codes also work and literal letters
			' come out uppercase.
			ReturnString = ""
			'generate a key based solely on the rules for the key type
			For StringCounter = 1 To Len(KeyFormat)
				NextCharType = Mid(KeyFormat, StringCounter, 1)
				If NextCharType = "N" Then
					'it's a number, so append it to the string
					CharacterCode = Int(SecureRnd() * 10) - 1
					If CharacterCode >= 0 And CharacterCode < 10 Then
						ReturnString = ReturnString & VB.Format(CharacterCode, "0")
					End If
				ElseIf NextCharType = "A" Then
					' Offsets 0 to 25 map onto A-Z or a-z.
					CharacterCode = Int(SecureRnd() * 27) - 1
					If CharacterCode >= 0 And CharacterCode < 27 Then
						If UpperAndLowercase Then
							If Int(SecureRnd() * 2) = 1 Then
								ReturnString = ReturnString & VB.Chr(65 + CharacterCode)
							Else
								ReturnString = ReturnString & VB.Chr(97 + CharacterCode)
							End If

						Else
							ReturnString = ReturnString & VB.Chr(65 + CharacterCode)
						End If
					End If
				ElseIf NextCharType = "?" Then
					CharacterCode = Int(SecureRnd() * 36) - 1
					If CharacterCode >= 0 And CharacterCode < 10 Then
						'it's a number, so append it to the string
						ReturnString = ReturnString & VB.Format(CharacterCode, "0")
					ElseIf CharacterCode < 37 Then
						'it's a letter
						If UpperAndLowercase Then
							If Int(SecureRnd() * 2) = 1 Then
								ReturnString = ReturnString & VB.Chr(55 + CharacterCode)
							Else
								ReturnString = ReturnString & VB.Chr(87 + CharacterCode)
							End If
						Else
							ReturnString = ReturnString & VB.Chr(55 + CharacterCode)
						End If
					End If
				ElseIf NextCharType = "~" Then
					' Gives codes 32 to 45, space through hyphen.
					CharacterCode = Int(SecureRnd() * 14) + 32
					ReturnString = ReturnString & VB.Chr(CharacterCode)
				ElseIf NextCharType = "^" Then
					' Gives codes 127 to 252, which Chr maps through the current ANSI code page.
					CharacterCode = Int(SecureRnd() * 126) + 127
					ReturnString = ReturnString & VB.Chr(CharacterCode)
				ElseIf NextCharType = "*" Then
					' One draw in three picks from codes 32 to 252, otherwise from 48 ("0") to 121
					' ("y").
					If Int(SecureRnd() * 3) = 1 Then
						CharacterCode = Int(SecureRnd() * 221) + 32
					Else
						CharacterCode = Int(SecureRnd() * 74) + 48
					End If
					ReturnString = ReturnString & VB.Chr(CharacterCode)
				Else
					' Any other character, such as a dash, goes into the key unchanged.
					ReturnString = ReturnString & NextCharType
				End If
			Next

			CreateKey = ReturnString
		End If
	End Function

End Module
#End Region
