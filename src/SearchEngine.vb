' Builds and stores a keyword index over HTML documents. Each document is reduced to uppercase
' words with occurrence counts, and each keyword maps to parallel lists of file numbers and
' counts. DoHtmlFile calls ParseHtmlFile, which walks fileString through the shared filepos cursor
' with getword and fills Save_List, then registers the file with AddFile and each word with
' AddKeyword. File numbers are positions in fileIndex, so RemoveFile moves the last file into a
' freed slot and renumbers keywords that pointed at it. Init must run first, since it creates the
' empty tables and reloads index.dat and data.dat, which WriteToDisk writes in the same layout.
Imports System.IO
Imports System.Text

Public Class SearchEngine

	'keywords tabellen
	Private fileIndex() As String
	''' <summary>
	''' Keyword table; lookups are linear, so order only matters to SortKeywords.
	''' </summary>
	Private k() As keywordRec

	'gewone seargh tabel
	Private word As String

	Public Structure Woorde
		<VBFixedString(15)> Public Woord As String
		Public Occurence As Integer
	End Structure

	''' <summary>
	''' Word counts for the document being parsed; only the first amount slots are in use, out of
	''' 501 at the start.
	''' </summary>
	Private Save_List(500) As Woorde
	Private amount As Integer

	Private fileString As String
	''' <summary>
	''' Cursor into fileString shared by the GetNextChar overloads, getword and ParseHtmlFile; it
	''' equals fileString.Length once the text is used up.
	''' </summary>
	Private filepos As Long

	Public Class myKeywordComparerClass
		Implements IComparer

		Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
			Return String.Compare(CType(x, keywordRec).keyword, CType(y, keywordRec).keyword, True)
		End Function
	End Class
	Public Class myPriorityComparerClass
		Implements Collections.IComparer

		Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
			Dim v1 As Short = DirectCast(x, Short)
			Dim v2 As Short = DirectCast(y, Short)
			' Arguments are swapped, so sorting with this comparer gives descending order.
			Return New CaseInsensitiveComparer().Compare(v2, v1)
		End Function
	End Class
#Region "speciale zoekfuncties"
	Public Sub Init(ByVal dir As String)
		' Upper bound -1 gives empty arrays, so Length is 0 and ReDim Preserve can grow them one
		' slot at a time.
		ReDim fileIndex(-1)
		ReDim k(-1)
		LoadFromDisk(dir)
	End Sub

	'returns index in table
	Public Function AddFile(ByVal path As String) As Integer
		' A path already present is removed with its keyword entries first, so re-adding a file
		' replaces its old data; the result is the new last position.
		Dim i As Integer = LinSearchFile(path)
		If i <> -1 Then
			RemoveFile(i)
		End If
		ReDim Preserve fileIndex(fileIndex.Length)
		fileIndex(fileIndex.Length - 1) = path
		Return fileIndex.Length - 1
	End Function

	''' <summary>
	''' Same linear search as LinSearchFile, but the result is a Short.
	''' </summary>
	Public Function GetFileIndex(ByVal path As String) As Short
		Dim i As Short
		For i = 0 To fileIndex.Length - 1
			If fileIndex(i) = path Then Return i
		Next
		Return -1
	End Function

	''' <summary>
	''' Exact, case-sensitive match; -1 when absent.
	''' </summary>
	Public Function LinSearchKeyword(ByVal keyword As String) As Long
		Dim i As Long
		For i = 0 To k.Length - 1
			If k(i).keyword = keyword Then Return i
		Next
		Return -1
	End Function

	Public Function LinSearchFile(ByVal file As String) As Integer
		Dim i As Integer
		For i = 0 To fileIndex.Length - 1
			If fileIndex(i) = file Then Return i
		Next
		Return -1
	End Function

	Public Sub AddKeyword(ByVal keyword As String, ByVal fileIndexPointer As Integer, ByVal modus As Short)
		Dim i As Long
		i = LinSearchKeyword(keyword)
		' A new keyword gets one-element arrays; an existing one has the file number and count
		' appended to both arrays together, so they keep equal length.
		If i = -1 Then
			'add word
			ReDim Preserve k(k.Length)
			k(k.Length - 1).keyword = keyword
			ReDim k(k.Length - 1).index(0)
			ReDim k(k.Length - 1).voorkomste(0)
			k(k.Length - 1).index(0) = fileIndexPointer
			k(k.Length - 1).voorkomste(0) = modus
		Else
			'add file
			ReDim Preserve k(i).index(k(i).index.Length)
			ReDim Preserve k(i).voorkomste(k(i).voorkomste.Length)
			k(i).index(k(i).index.Length - 1) = fileIndexPointer
			k(i).voorkomste(k(i).voorkomste.Length - 1) = modus
		End If
	End Sub

	''' <summary>
	''' Example: with files 0 to 3, removing 1 drops every pair pointing at 1, renumbers pairs
	''' pointing at 3 to 1, and moves path 3 into slot 1.
	''' </summary>
	Public Sub RemoveFile(ByVal index As Integer)
		' Out-of-range numbers only log a message; nothing changes.
		If (index < 0 Or index >= fileIndex.Length) Then
			System.Console.WriteLine("invalid index - no file removed from search engine")
			Exit Sub
		End If

		Dim i As Long = 0
		Do While i < k.Length
			Dim j As Long = 0
			Do While j < k(i).index.Length
				' A match is overwritten by the last pair and the arrays shrink; j is stepped back
				' so the moved pair is checked too.
				If (k(i).index(j) = index) Then
					'move last index element to this position
					k(i).index(j) = k(i).index(k(i).index.Length - 1)
					k(i).voorkomste(j) = k(i).voorkomste(k(i).voorkomste.Length - 1)

					'replace index array with 2 less elements
					ReDim Preserve k(i).index(k(i).index.Length - 2)
					ReDim Preserve k(i).voorkomste(k(i).voorkomste.Length - 2)

					'decrease search index and continue searching
					j -= 1
				ElseIf (k(i).index(j) = fileIndex.Length - 1) Then
					'the last file takes the place of the removed one
					k(i).index(j) = index
				End If
				j += 1
			Loop

			' A keyword with no files left is replaced by the last keyword and the table shrinks;
			' i is stepped back so the moved keyword is checked.
			If (k(i).index.Length = 0) Then
				'remove this keyword because there is no file containing it anymore
				k(i) = k(k.Length - 1)
				ReDim Preserve k(k.Length - 2)
				i -= 1
			End If
			i += 1
		Loop

		'now, remove the fileindex 
		fileIndex(index) = fileIndex(fileIndex.Length - 1)
		ReDim Preserve fileIndex(fileIndex.Length - 2)
	End Sub

	Public Sub SortKeywords()
		Array.Sort(k, New myKeywordComparerClass)
	End Sub
	Public Sub SortPriorities()
		Dim i As Long
		For i = 0 To k.Length - 1
			' voorkomste is the key array and index moves with it, so counts 1,5,3 on files 0,1,2
			' become 5,3,1 on files 1,2,0.
			Array.Sort(k(i).voorkomste, k(i).index, New myPriorityComparerClass)
		Next
	End Sub
#End Region
#Region "opslaan en laden van data"
	Private Sub LoadFromDisk(ByVal dir As String)

		' Both files must exist; otherwise the tables stay as Init left them.
		If System.IO.File.Exists(dir.TrimEnd("\"c) & "\index.dat") And System.IO.File.Exists(dir.TrimEnd("\"c) & "\data.dat") Then
			'open index
			Dim sr As New System.IO.StreamReader(dir.TrimEnd("\"c) & "\index.dat", System.Text.Encoding.Default)
			Dim s As String = "zzz"
			Do Until s Is Nothing
				s = sr.ReadLine
				' Line n gets file number n as long as the paths are distinct.
				If Not s Is Nothing Then AddFile(s)
			Loop
			sr.Close()

			'open index
			sr = New System.IO.StreamReader(dir.TrimEnd("\"c) & "\data.dat", System.Text.Encoding.Default)
			Dim a As Integer
			Dim rest As String
			Dim b As Integer
			' Each line is a keyword followed by count and file-number pairs, all space separated:
			' "HELLO 3 0 1 2" gives voorkomste 3,1 and index 0,2.
			Do
				s = sr.ReadLine
				If s Is Nothing Then Exit Do
				ReDim Preserve k(k.Length)
				a = s.IndexOf(" ")
				k(k.Length - 1).keyword = s.Substring(0, a)
				ReDim k(k.Length - 1).index(-1)
				ReDim k(k.Length - 1).voorkomste(-1)
				s = s.Substring(a + 1)
				Dim i As Integer = -1
				Do While s.Length > 0
					i += 1
					ReDim Preserve k(k.Length - 1).index(i)
					ReDim Preserve k(k.Length - 1).voorkomste(i)
					a = s.IndexOf(" ")
					' b is the space after the file number; -1 means this is the last pair on the
					' line.
					b = s.IndexOf(" ", a + 1)
					If b = -1 Then
						rest = s
						s = ""
					Else
						rest = s.Substring(0, b)
						s = s.Substring(b + 1)
					End If
					' The text parts convert implicitly to Short.
					k(k.Length - 1).voorkomste(i) = rest.Substring(0, a)
					k(k.Length - 1).index(i) = rest.Substring(a + 1)
				Loop
			Loop

			sr.Close()
		End If
	End Sub

	Public Sub WriteToDisk(ByVal dir As String)
		Dim i As Long
		Dim j As Long
		Dim writer As New System.IO.StreamWriter(dir.TrimEnd("\"c) & "\index.dat", False, System.Text.Encoding.Default)

		Dim s As String
		Dim rest() As String

		For i = 0 To fileIndex.Length - 1
			writer.WriteLine(fileIndex(i))
		Next
		writer.Close()

		writer = New System.IO.StreamWriter(dir.TrimEnd("\"c) & "\data.dat", False, System.Text.Encoding.Default)
		' Each line is the keyword followed by " count fileNumber" for every file, the layout
		' LoadFromDisk reads.
		For i = 0 To k.Length - 1
			s = k(i).keyword
			For j = 0 To k(i).index.Length - 1
				ReDim rest(4)
				rest(0) = s
				rest(1) = " "
				rest(2) = k(i).voorkomste(j)
				rest(3) = " "
				rest(4) = k(i).index(j)
				s = String.Concat(rest)
			Next
			writer.WriteLine(s)
		Next
		writer.Close()
	End Sub
#End Region
	'normal html lookup

#Region "file index"
	Public Sub DoHtmlFile(ByVal path As String, ByVal indexPath As String)
		ParseHtmlFile(path, indexPath)
		' Parsing only fills Save_List; AddFile then gives the number every word is recorded
		' under.
		Dim fileIndexPointer As Integer = AddFile(indexPath)
		For i As Integer = 0 To amount - 1
			' Empty words, which getword yields at the end of the text, are not stored.
			If Not Save_List(i).Woord = "" Then
				AddKeyword(Save_List(i).Woord, fileIndexPointer, Save_List(i).Occurence)
			End If
		Next
	End Sub


	''' <summary>
	''' Words are counted only after the first tag starting with "&lt;body" in any case; without one
	''' the method logs and returns with amount 0, so the file is added with no keywords.
	''' </summary>
	Private Sub ParseHtmlFile(ByVal path As String, ByVal indexPath As String)
		#Region "Open the html document"
		Dim FileReader As New System.IO.StreamReader(path)
		fileString = FileReader.ReadToEnd()
		FileReader.Close()
		#End Region

		#Region "initialisation of the variables"
		filepos = 0
		amount = 0
		
		Dim ActuCha As String = New String(" "c, 1)
		#End Region

		#Region "Find the body tag"
'doe deze loop zolang je geen eerste letter's van body ontmoet
		Do
			ActuCha = GetNextChar()
			If UCase(ActuCha) = "<" Then
				ActuCha = GetNextChar()
				If UCase(ActuCha) = "B" Then
					ActuCha = GetNextChar()
					If UCase(ActuCha) = "O" Then
						ActuCha = GetNextChar()
						If UCase(ActuCha) = "D" Then
							ActuCha = GetNextChar()
							If UCase(ActuCha) = "Y" Then
								' bekijk de rest van de file tot body end ontmoet
								Do While Not ActuCha = ">" And Not ActuCha = ""
									ActuCha = GetNextChar()
								Loop
								' Skips to the end of the body tag, then enters the word loop
								' through the end test.
								GoTo Loop1
							End If
						End If
					End If
				End If
			End If
			If fileString.Length = filepos Then
				Console.WriteLine("'<body' missing")
				Exit Sub
			End If
		Loop

		#End Region

		#Region "The loop to checken of de karakter een letter of een spatie is"
Loop0:
		getword()
		'zoek het begin van het volgende woord
		Do Until LetterInWord() Or filepos = fileString.Length
			getword()
		Loop

		' Keeps a free slot at amount, which Insert writes.
		If amount > UBound(Save_List) Then
			ReDim Preserve Save_List(amount + 500)
			Console.WriteLine(amount)
		End If

		Insert()
Loop1:
		If fileString.Length <> filepos Then GoTo Loop0

		#End Region

	End Sub

	''' <summary>
	''' Returns one character and advances, or "" at the end without moving.
	''' </summary>
	Private Function GetNextChar() As String
		If filepos < fileString.Length Then
			filepos += 1
			Return fileString.Substring(filepos - 1, 1)
		End If
		Return ""
	End Function
	
	Private Function GetNextChar(ByVal number As Integer) As String
		' Clamps to the remaining text: asking for 5 with 3 left returns 3 and puts filepos at the
		' end.
		Dim rest As String = fileString.Substring(filepos, CInt(Math.Min(number, fileString.Length - filepos)))
		filepos = Math.Min(filepos + number, fileString.Length)
		Return rest
	End Function

	Private Function LetterInWord() As Boolean
		Dim i As Integer
		For i = 0 To word.Length - 1
			' And binds tighter than Or, so this tests for A-Z or a-z.
			If Asc(word.Chars(i)) >= 65 And Asc(word.Chars(i)) <= 90 Or Asc(word.Chars(i)) >= 97 And Asc(word.Chars(i)) <= 122 Then
				Return True
			End If
		Next
		Return False
	End Function

	Private Sub Insert()
		Dim i As Integer
		For i = 0 To amount - 1
			' Words are compared uppercased, so case variants share one count.
			If Save_List(i).Woord = UCase(word) Then
				Save_List(i).Occurence += 1
				Exit Sub
			End If
		Next

		Dim struct As Woorde
		struct.Woord = UCase(word)
		struct.Occurence = 1
		Save_List(amount) = struct
		amount += 1
	End Sub

	''' <summary>
	''' Leading whitespace is skipped by recursion; a tag from &lt; to &gt; is skipped and a fresh
	''' word started; a &gt; outside a tag is kept and ends the word; . , ( ) ? ! &amp; ; end the
	''' word unkept, so "world." gives "world".
	''' </summary>
	Private Sub getword()
		word = ""
		Dim char1 As Char = Nothing
		char1 = GetNextChar()
		' Reading the last character leaves word empty.
		If fileString.Length = filepos Then Exit Sub ' do not loop again, symbol end of file

		If char.IsWhiteSpace(char1) = True Then
			getword()
			Exit Sub
		End If

		' GetNextChar gives "" at the end of the file, which reads as the Nothing char and ends
		' both loops.
		Do Until char.IsWhiteSpace(char1) = True Or char1 = Nothing
			If char1 = "<" Then
				char1 = GetNextChar()
				Do Until char1 = ">" Or char1 = Nothing
					char1 = GetNextChar()
				Loop
				getword()
				Exit Sub
			ElseIf char1 = ">" Then
				word &= char1
				Exit Do
			ElseIf char1 = "." Or char1 = "," Or char1 = "(" Or char1 = ")" Or char1 = "?" Or char1 = "!" Or char1 = "&" Or char1 = ";" Then
				Exit Sub
			End If
			word &= char1
			char1 = GetNextChar()
		Loop
	End Sub
#End Region

	''' <summary>
	''' Each path loses its first url.Length characters, gets backslashes and is looked up under
	''' webDocPath, also with .php replaced by .doc, .html or .htm; if none exists the file is
	''' removed.
	''' </summary>
	Public Sub ValidateAllFiles(ByVal webDocPath As String, ByVal url As String)
		Dim i As Integer = 0
		Do While i < fileIndex.Length
			Dim fileName As String = fileIndex(i).Substring(url.Length).Replace("/", "\")
			If Not (File.Exists(webDocPath & fileName) Or File.Exists(webDocPath & fileName.Replace(".php", ".doc")) Or File.Exists(webDocPath & fileName.Replace(".php", ".html")) Or File.Exists(webDocPath & fileName.Replace(".php", ".htm"))) Then
				RemoveFile(i)
				' RemoveFile moved the last file into slot i, so i is checked again.
				i -= 1
			End If
			i += 1
		Loop
	End Sub

	''' <summary>
	''' index holds file numbers into fileIndex and voorkomste the matching occurrence counts, pair
	''' by pair.
	''' </summary>
	Public Structure keywordRec
		Public keyword As String
		Public index() As Short
		Public voorkomste() As Short
		Public n As Short
	End Structure
End Class
