''' <summary>
''' Shared string helpers for license handling: picking characters from a string by a bit mask,
''' joining a list into separator-delimited text, and normalising or stripping separator markers.
''' BuildDelimitedList passes each item and the joined result through ReplaceSeparators, which turns
''' OldSeparator into ItemSeparator and then into NewSeparator unless the text carries
''' SeparatorMarker.
''' </summary>
Class LicenseStringUtil
	Friend Shared Function ExtractMaskedChars(ByVal source As String, ByVal mask As Byte) As String
		Dim bit As Byte = &H80
		Dim builder As New System.Text.StringBuilder()
		If source = "" Then
			Return ""
		End If
		' If source is too short for a selected index, Substring throws and the characters
		' gathered so far are returned.
		Try
			' Bit 7 of mask selects character 0 and bit 0 selects character 7; for example, mask
			' &H81 on "ABCDEFGH" gives "AH".
			For index As Integer = 0 To 7
				If CBool((mask And bit)) Then
					builder.Append(source.Substring(index, 1))
				End If
				bit >>= 1
			Next
		Catch ex As System.Exception
		End Try
		Return builder.ToString()
	End Function

	Friend Shared Function BuildDelimitedList(ByVal enabled As Boolean, ByVal items As System.Collections.Generic.List(Of String)) As String
		Dim result As String = ""
		' Nothing and an empty list both yield the on or off placeholder text, chosen by enabled.
		If items Is Nothing Then
			If enabled Then
				result = Messages.EmptyListOnText()
			Else
				result = Messages.EmptyListOffText()
			End If
		Else
			If items.Count = 0 Then
				If enabled Then
					result = Messages.EmptyListOnText()
				Else
					result = Messages.EmptyListOffText()
				End If
			End If
			For Each item As String In items
				' When items are present, result starts empty, so the first item gets no leading
				' delimiter.
				If result.Length > 0 Then
					result += Messages.ListDelimiter()
				End If
				result += ReplaceSeparators(item)
				' A second ItemSeparator is added unless one already ends two characters before
				' the end, and then one more is always added.
				If result.LastIndexOf(Messages.ItemSeparator()) <> result.Length - 2 Then
					result += Messages.ItemSeparator()
				End If
				result += Messages.ItemSeparator()
			Next
		End If
		Return ReplaceSeparators(result)
	End Function

	Friend Shared Function StripMarkers(ByVal source As String) As String
		Dim result As String = source
		result = result.Replace(Messages.SeparatorMarker(), "")
		result = result.Replace(Messages.RemovedText1(), "")
		result = result.Replace(Messages.RemovedText2(), "")
		result = result.Replace(Messages.RemovedText3(), "")
		' Wrapping happens after removal, so any markers inside WrapPrefix or WrapSuffix remain.
		result = Messages.WrapPrefix() + result + Messages.WrapSuffix()
		Return result
	End Function

	Friend Shared Function ReplaceSeparators(ByVal source As String) As String
		Dim replaced, result As String
		replaced = source.Replace(Messages.OldSeparator(), Messages.ItemSeparator())
		' When SeparatorMarker is present, ItemSeparator is kept; otherwise every ItemSeparator,
		' including those made from OldSeparator, becomes NewSeparator.
		If replaced.IndexOf(Messages.SeparatorMarker()) < 0 Then
			result = replaced.Replace(Messages.ItemSeparator(), Messages.NewSeparator())
		Else
			result = replaced
		End If
		Return result
	End Function
End Class
