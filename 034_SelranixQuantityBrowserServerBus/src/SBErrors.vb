Imports Selranix.QuantityBrowser.Server.Bus.Common
Imports Selranix.QuantityBrowser.Server.Bus.Misc

Partial Public Class SBErrors

	''' <summary>
	''' On input pass an array containing string formatting place holders using pipes (|). 
	''' Ex. "This value |0|, contains pipe |1|, characters of string |2|". Must be provided
	''' in order from 0 to whatever top number.
	''' On output will return the message provided from the string table that contains the tokens ($$, $1...$9)
	''' replaced by the specified values.
	''' 0: formattedMessage
	''' 1: Main table
	''' 2...x: Each additional row is a replacement value in order to replace tokens in the message, starting with $1.
	''' </summary>
	''' <param name="voMessage">See description</param>
	''' <returns>See description</returns>
	''' <remarks>
	''' Tokens allowed in messages:
	''' $$: Use two $$ to represent a "$" in the message. Avoid using $$ unless trying to represent the $ character.
	''' $1...$10: Substitute a literal string value for a specific token in the message.
	''' </remarks>
	Public Shared Function GetSimpleMessage(ByVal voMessage() As String) As String()

		' Any array not holding exactly one key returns the missing-message text flagged "LOG".
		If voMessage.Length = 1 Then

			If EitherStringEmpty(voMessage(0), "") Then Return {"Error: Cannot get message - simpleMessageKey cannot be empty.", "LOG"}

			Dim vsSimpleMessage = ParseSimpleMessageKey(voMessage(0))

			' Parsed item 1 is the lookup key; a payload starting with "k" marks a found message.
			Dim vsPayload = ReadTextResource(Resources2.Sources.Com, gcsTableCommonMessages, vsSimpleMessage(1))
			If vsPayload(0).Equals("k") Then

				Dim vsMessage() As String
				If vsSimpleMessage.Length > 2 Then

					Dim vnArrayLength = vsSimpleMessage.Length - 2
					' ReDim takes an upper bound, so 4 parsed items give the message plus items 2
					' and 3.
					ReDim vsMessage(vnArrayLength)
					vsMessage(0) = vsPayload(1)

					For vnItem = 0 To vnArrayLength - 1
						vsMessage(vnItem + 1) = vsSimpleMessage(vnItem + 2)
					Next

				Else

					vsMessage = {vsPayload(1)}

				End If

				Return vsMessage

			Else

				Dim vsMessage() As String
				Dim vnArrayLength As Integer
				If vsSimpleMessage.Length > 1 Then

					vnArrayLength = vsSimpleMessage.Length

					' One slot past the parsed length holds "LOG": 3 parsed items give the missing
					' text, items 1 and 2, then "LOG".
					ReDim vsMessage(vnArrayLength)
					vsMessage(0) = gcsMessageMissing

					For vnItem = 0 To vnArrayLength - 2
						vsMessage(vnItem + 1) = vsSimpleMessage(vnItem + 1)
					Next
					vsMessage(vnArrayLength) = "LOG"

				Else

					vnArrayLength = 1
					ReDim vsMessage(vnArrayLength)
					vsMessage(0) = gcsMessageMissing
					vsMessage(1) = "LOG"

				End If

				Return vsMessage

			End If

		Else
			Return {gcsMessageMissing, "LOG"}

		End If


	End Function

	Public Shared Function GetFullMessage(ByVal vsMessageCode As String, ByVal vsMessageVariableData() As String) As String()

		Dim vsPayload = ReadTextResource(Resources2.Sources.Com, gcsTableCommonMessages, vsMessageCode)
		If vsPayload(0).Equals("k") Then

			' The message sits at 0 and the values follow in order; with no values only the
			' message is returned.
			Dim vsMessage = New String(vsMessageVariableData.Length) {}
			vsMessage(0) = vsPayload(1)

			For vnItem = 0 To vsMessageVariableData.Length - 1
				vsMessage(vnItem + 1) = vsMessageVariableData(vnItem)
			Next

			Return vsMessage

		Else
			' A failed lookup returns the reader's payload unchanged.
			Return vsPayload

		End If

	End Function

End Class
