' Turns fixed-column text lines of help metadata into one array of clsDocument entries, merging
' lines that describe the same record and validating them along the way. Add reads a line's type
' tag and slices its fields by column. It then checks required fields and security IDs, and either
' merges the entry into an existing one with the same ID or appends it. CheckProgVidoUserDocLinks
' only sees what has been added so far, so it gives a full check of link records once every line
' is in. All checks share the _Document_Had_Error_Loading flag: the first failure shows a message
' box and later ones only keep the flag set.
Imports LorroZo.modGlobal
Imports LorroZo.clsDocument
Imports System.IO
Imports System.Web
Imports LorroZo.clsFunctionsAndSubs

Public Class clsDocumentProcessing
   ''' <summary>
   ''' While this is False a failing check shows a message box; once set it suppresses every later
   ''' box, so the user sees only the first problem of a load.
   ''' </summary>
   Private _Document_Had_Error_Loading As Boolean
   ''' <summary>
   ''' Starts as a one-slot array holding Nothing. Add fills slot 0 first and then grows the array
   ''' by one slot per new entry, so slot 0 being Nothing means nothing has been stored yet.
   ''' </summary>
   Private _docs(0) As clsDocument

   ''' <summary>
   ''' Nothing in the class resets the flag, so it covers every line added to this instance and
   ''' every link check run on it.
   ''' </summary>
   ReadOnly Property Document_Had_Error_Loading As Boolean
     Get
       Return _Document_Had_Error_Loading
     End Get
   End Property

   ''' <summary>
   ''' Indexer with no bounds checks: indices above Count throw, and on an empty collection index 0
   ''' returns Nothing.
   ''' </summary>
   Default ReadOnly Property Docs(idx As Integer) As clsDocument
     Get
       Return _docs(idx)
     End Get
   End Property

   ''' <summary>
   ''' Returns the highest index, not the number of entries. One stored document gives 0, and an
   ''' empty collection also gives 0, so callers must loop from 0 to Count and test Docs(0) for
   ''' Nothing.
   ''' </summary>
   ReadOnly Property Count As Integer
     Get
       Return _docs.GetUpperBound(0)
     End Get
   End Property

   ''' <summary>
   ''' Compares an ID with a mask after both are trimmed, lowercased and padded or cut to exactly 8
   ''' characters, so only the first 8 count. Equal strings match outright; otherwise each position
   ''' is tested. %, # or ! need a digit in the real ID, @ needs a letter from a to z, ? accepts
   ''' anything, and any other mask character must equal the real one. Example: mask "h12%%" and ID
   ''' "H1234" become "h12%%   " and "h1234   "; positions 3 and 4 hold digits and the padding
   ''' spaces match, so the result is True. Any exception gives False.
   ''' </summary>
   Function UsersecsMatch(WildID As String, TrueID As String) As Boolean
     UsersecsMatch = False
     Try
       TrueID = TrueID.Trim.ToLower.PadRight(8).Substring(0, 8)
       WildID = WildID.Trim.ToLower.PadRight(8).Substring(0, 8)
       If TrueID <> WildID Then
         ' Starts as a match and is cleared by the first failing position, which also ends the
         ' loop.
         UsersecsMatch = True
         For i = 0 To TrueID.Length - 1
           'if reg char matches move on
           If "%#!".Contains(WildID.Substring(i, 1)) Then
             'Mask without values not allowed
             If IsNumeric(TrueID.Substring(i, 1)) Then
               'valid number
             Else
               'mask char had no number value
               UsersecsMatch = False
               Exit For
             End If
           ElseIf "@".Contains(WildID.Substring(i, 1)) Then
             ' Since TrueID was lowercased, uppercase letters in the ID pass this test, while
             ' digits, spaces and punctuation fail it.
             If TrueID.Substring(i, 1) < "a" Or TrueID.Substring(i, 1) > "z" Or TrueID.Substring(i, 1) = " " Then
               'mask char had no alpha char value
               UsersecsMatch = False
               Exit For
             End If
           Else
             If "?".Contains(WildID.Substring(i, 1)) Then
               'any value will pass.
             Else
               ' Literal mask characters, including padding spaces, must equal the ID's character
               ' at the same position.
               If WildID.Substring(i, 1) = TrueID.Substring(i, 1) Then
                 'so far so good.
               Else
                 'not the same value, and not a % wildcard character
                 UsersecsMatch = False
                 Exit For
               End If
             End If
           End If
         Next
       Else
         UsersecsMatch = True
       End If
     Catch ex As Exception
       UsersecsMatch = False
     End Try
   End Function

   ''' <summary>
   ''' Record kinds carried in the first four columns of each metadata line. The three-letter tags
   ''' doc and grp arrive with a trailing space that Add trims away.
   ''' </summary>
   Enum DocLineType
     desc
     doc
     dsec
     keyw
     p2ul
     p2vl
     prog
     usec
     vido
     g2pl
     grp
     p2dl
     vid2
     vidx
     surv
   End Enum

   ''' <summary>
   ''' Case-insensitive test of a tag against one kind; a value outside the enum gives False.
   ''' </summary>
   Function MatchLineType(TypeIn As String, DLT As DocLineType) As Boolean
     TypeIn = TypeIn.ToLower
     Select Case DLT
       Case DocLineType.desc
         MatchLineType = (TypeIn.ToLower = "desc")
       Case DocLineType.doc
         MatchLineType = (TypeIn.ToLower = "doc")
       Case DocLineType.dsec
         MatchLineType = (TypeIn.ToLower = "dsec")
       Case DocLineType.keyw
         MatchLineType = (TypeIn.ToLower = "keyw")
       Case DocLineType.p2ul
         MatchLineType = (TypeIn.ToLower = "p2ul")
       Case DocLineType.p2dl
         MatchLineType = (TypeIn.ToLower = "p2dl")
       Case DocLineType.p2vl
         MatchLineType = (TypeIn.ToLower = "p2vl")
       Case DocLineType.prog
         MatchLineType = (TypeIn.ToLower = "prog")
       Case DocLineType.usec
         MatchLineType = (TypeIn.ToLower = "usec")
       Case DocLineType.vido
         MatchLineType = (TypeIn.ToLower = "vido")
       Case DocLineType.vid2
         MatchLineType = (TypeIn.ToLower = "vid2")
       Case DocLineType.vidx
         MatchLineType = (TypeIn.ToLower = "vidx")
       Case DocLineType.surv
         MatchLineType = (TypeIn.ToLower = "surv")
       Case DocLineType.g2pl
         MatchLineType = (TypeIn.ToLower = "g2pl")
       Case DocLineType.grp
         MatchLineType = (TypeIn.ToLower = "grp")
       Case Else
         MatchLineType = False
     End Select
   End Function

   ''' <summary>
   ''' Maps a kind to the lowercase tag that Add compares each line's type against; an undefined
   ''' enum value gives an empty string.
   ''' </summary>
   Function ReturnLineTypeAsString(DLT As DocLineType) As String
     Select Case DLT
       Case DocLineType.desc
         ReturnLineTypeAsString = "desc"
       Case DocLineType.doc
         ReturnLineTypeAsString = "doc"
       Case DocLineType.dsec
         ReturnLineTypeAsString = "dsec"
       Case DocLineType.keyw
         ReturnLineTypeAsString = "keyw"
       Case DocLineType.p2ul
         ReturnLineTypeAsString = "p2ul"
       Case DocLineType.p2vl
         ReturnLineTypeAsString = "p2vl"
       Case DocLineType.p2dl
         ReturnLineTypeAsString = "p2dl"
       Case DocLineType.prog
         ReturnLineTypeAsString = "prog"
       Case DocLineType.usec
         ReturnLineTypeAsString = "usec"
       Case DocLineType.vido
         ReturnLineTypeAsString = "vido"
       Case DocLineType.vid2
         ReturnLineTypeAsString = "vid2"
       Case DocLineType.vidx
         ReturnLineTypeAsString = "vidx"
       Case DocLineType.surv
         ReturnLineTypeAsString = "surv"
       Case DocLineType.g2pl
         ReturnLineTypeAsString = "g2pl"
       Case DocLineType.grp
         ReturnLineTypeAsString = "grp"
       Case Else
         ReturnLineTypeAsString = ""
     End Select
   End Function

   ''' <summary>
   ''' Exact, case-sensitive lookup from tag to kind. An unknown string matches no Case, so the
   ''' function returns its default value 0, which is DocLineType.desc; callers here only pass tags
   ''' that Add has already recognised.
   ''' </summary>
   Function ReturnLineType(DLT As String) As DocLineType
     Select Case DLT
       Case "desc"
         ReturnLineType = DocLineType.desc
       Case "doc"
         ReturnLineType = DocLineType.doc
       Case "dsec"
         ReturnLineType = DocLineType.dsec
       Case "keyw"
         ReturnLineType = DocLineType.keyw
       Case "p2dl"
         ReturnLineType = DocLineType.p2dl
       Case "p2ul"
         ReturnLineType = DocLineType.p2ul
       Case "p2vl"
         ReturnLineType = DocLineType.p2vl
       Case "prog"
         ReturnLineType = DocLineType.prog
       Case "usec"
         ReturnLineType = DocLineType.usec
       Case "vido"
         ReturnLineType = DocLineType.vido
       Case "vid2"
         ReturnLineType = DocLineType.vid2
       Case "vidx"
         ReturnLineType = DocLineType.vidx
       Case "surv"
         ReturnLineType = DocLineType.surv
       Case "g2pl"
         ReturnLineType = DocLineType.g2pl
       Case "grp"
         ReturnLineType = DocLineType.grp
			End Select
	End Function


	''' <summary>
	''' Reorders the stored entries in place using the ordering clsDocument supplies, so an index
	''' read through Docs before the call may name a different entry afterwards.
	''' </summary>
	Sub SortMe()
		Array.Sort(_docs)
	End Sub

	''' <summary>
	''' Parses one fixed-column metadata line and stores it. Columns 0 to 3 hold the type and 5 to
	''' 34 the record ID for every kind; the remaining columns depend on the type. After the fields
	''' are read, the entry is merged into a matching stored entry or appended.
	''' </summary>
	Sub Add(theLN As String, DefaultDocumentURL As String)
		Dim TMPDocument As clsDocument = New clsDocument
		' Padding to 500 keeps every Substring below inside the string, because the widest field,
		' surv's location, ends at column 434. Short lines yield blank fields, which
		' CheckRequiredField then reports.
		theLN = theLN.PadRight(500)
		TMPDocument.Line_Type = theLN.Substring(0, 4).Trim.ToLower
		Select Case TMPDocument.Line_Type
			Case ReturnLineTypeAsString(DocLineType.surv)
				' surv fields are read without any required-field or security-ID checks.
				TMPDocument.MY_ID = theLN.Substring(5, 30).ToLower
				TMPDocument.ShortDesc = theLN.Substring(36, 75)
				TMPDocument.Parms = theLN.Substring(111, 4)
				TMPDocument.UpdateDate = theLN.Substring(117, 8)
				TMPDocument.FileLocation = theLN.Substring(135, 300)
			Case ReturnLineTypeAsString(DocLineType.doc)
				TMPDocument.MY_ID = theLN.Substring(5, 30).ToLower
				' Required-field checks only raise the shared error flag and let parsing carry on,
				' so a record with a blank field is still stored.
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "Record ID", TMPDocument.MY_ID)
				TMPDocument.User_Doc_SecurityLevel = theLN.Substring(36, 1).ToLower
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "User_Doc_SecurityLevel", TMPDocument.User_Doc_SecurityLevel)
				TMPDocument.TheType = theLN.Substring(38, 6).ToLower
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "TheType", TMPDocument.TheType)
				TMPDocument.FileLinkType = theLN.Substring(45, 1).ToLower
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "FileLinkType", TMPDocument.FileLinkType)
				TMPDocument.FileAudienceType = theLN.Substring(46, 1).ToLower
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "FileAudienceType", TMPDocument.FileAudienceType)
				' Lowercasing happens before the replacement, so the $qssdocs$ placeholder is
				' found in any case while DefaultDocumentURL is inserted as given.
				TMPDocument.FileLocation = theLN.Substring(48, 100).ToLower.Replace("$qssdocs$", DefaultDocumentURL)
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "FileLocation", TMPDocument.FileLocation)
				TMPDocument.ShortDesc = theLN.Substring(166, 80)
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "ShortDesc", TMPDocument.ShortDesc)
				TMPDocument.Security_ID = theLN.Substring(247, 8)
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "Security_ID", TMPDocument.Security_ID)
				Validate_SecurityID(TMPDocument.MY_ID, TMPDocument.Security_ID)
			Case ReturnLineTypeAsString(DocLineType.desc)
				TMPDocument.MY_ID = theLN.Substring(5, 30).ToLower
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "Record ID", TMPDocument.MY_ID)
				' Columns 36 and 37 give the number passed as AddDesc's second argument, and 39 to
				' 248 give the text. Val turns blank or non-numeric columns into 0. When the ID
				' already has an entry, the text is added again, trimmed, to that entry in the
				' merge step below.
				TMPDocument.AddDesc(theLN.Substring(39, 210), CInt(Val(theLN.Substring(36, 2))))
			Case ReturnLineTypeAsString(DocLineType.keyw)
				TMPDocument.MY_ID = theLN.Substring(5, 30).ToLower
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "Record ID", TMPDocument.MY_ID)
				TMPDocument.AddKeywords(theLN.Substring(39, 210), CInt(Val(theLN.Substring(36, 2))))
			Case ReturnLineTypeAsString(DocLineType.grp)
				TMPDocument.MY_ID = theLN.Substring(5, 30).ToLower
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "Record ID", TMPDocument.MY_ID)
				' grp, prog, vido, vid2 and usec all read the security ID from 36 to 43 and the
				' description from 45 to 124.
				TMPDocument.Security_ID = theLN.Substring(36, 8)
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "Security_ID", TMPDocument.Security_ID)
				Validate_SecurityID(TMPDocument.MY_ID, TMPDocument.Security_ID)
				TMPDocument.ShortDesc = theLN.Substring(45, 80)
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "ShortDesc", TMPDocument.ShortDesc)
			Case ReturnLineTypeAsString(DocLineType.prog)
				TMPDocument.MY_ID = theLN.Substring(5, 30).ToLower
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "Record ID", TMPDocument.MY_ID)
				TMPDocument.Security_ID = theLN.Substring(36, 8)
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "Security_ID", TMPDocument.Security_ID)
				Validate_SecurityID(TMPDocument.MY_ID, TMPDocument.Security_ID)
				TMPDocument.ShortDesc = theLN.Substring(45, 80)
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "ShortDesc", TMPDocument.ShortDesc)
			Case ReturnLineTypeAsString(DocLineType.vido)
				TMPDocument.MY_ID = theLN.Substring(5, 30).ToLower
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "Record ID", TMPDocument.MY_ID)
				TMPDocument.Security_ID = theLN.Substring(36, 8)
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "Security_ID", TMPDocument.Security_ID)
				Validate_SecurityID(TMPDocument.MY_ID, TMPDocument.Security_ID)
				TMPDocument.ShortDesc = theLN.Substring(45, 80)
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "ShortDesc", TMPDocument.ShortDesc)
				' vido and vid2 share one layout; a vid2 line supplies a new location for an
				' existing vido with the same ID, applied in the merge step below.
				TMPDocument.TheType = theLN.Substring(126, 8).ToLower
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "TheType", TMPDocument.TheType)
				TMPDocument.Parms = theLN.Substring(135, 8)
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "Parms", TMPDocument.Parms)
				TMPDocument.UpdateDate = theLN.Substring(144, 8)
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "UpdateDate", TMPDocument.UpdateDate)
				TMPDocument.FileLocation = theLN.Substring(162, 150).ToLower.Replace("$qssdocs$", DefaultDocumentURL)
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "FileLocation", TMPDocument.FileLocation)
			Case ReturnLineTypeAsString(DocLineType.vid2)
				TMPDocument.MY_ID = theLN.Substring(5, 30).ToLower
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "Record ID", TMPDocument.MY_ID)
				TMPDocument.Security_ID = theLN.Substring(36, 8)
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "Security_ID", TMPDocument.Security_ID)
				Validate_SecurityID(TMPDocument.MY_ID, TMPDocument.Security_ID)
				TMPDocument.ShortDesc = theLN.Substring(45, 80)
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "ShortDesc", TMPDocument.ShortDesc)
				TMPDocument.TheType = theLN.Substring(126, 8).ToLower
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "TheType", TMPDocument.TheType)
				TMPDocument.Parms = theLN.Substring(135, 8)
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "Parms", TMPDocument.Parms)
				TMPDocument.UpdateDate = theLN.Substring(144, 8)
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "UpdateDate", TMPDocument.UpdateDate)
				TMPDocument.FileLocation = theLN.Substring(162, 150).ToLower.Replace("$qssdocs$", DefaultDocumentURL)
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "FileLocation", TMPDocument.FileLocation)

			Case ReturnLineTypeAsString(DocLineType.vidx)
				TMPDocument.MY_ID = theLN.Substring(5, 30).ToLower
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "Record ID", TMPDocument.MY_ID)
				' The start and end times at 36 to 46 and 48 to 58 are taken as written, without a
				' required-field check.
				TMPDocument.TimeStart = theLN.Substring(36, 11)
				TMPDocument.TimeEnd = theLN.Substring(48, 11)
				TMPDocument.ShortDesc = theLN.Substring(60, 200)
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "ShortDesc", TMPDocument.ShortDesc)
			Case ReturnLineTypeAsString(DocLineType.p2dl)
				TMPDocument.MY_ID = theLN.Substring(5, 30).ToLower
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "Record ID", TMPDocument.MY_ID)
				TMPDocument.Link_ID = theLN.Substring(36, 30).ToLower
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "Link_ID", TMPDocument.Link_ID)
				' Column 67 picks how descriptions are shown: b, n and o select their options, and
				' any other character, blank included, falls back to showing the link's
				' description.
				Select Case theLN.Substring(67, 1).ToLower
					Case "b"
						TMPDocument.Description_Option = DescOption.Show_Both
					Case "n"
						TMPDocument.Description_Option = DescOption.Dont_Show_Ref_Only
					Case "o"
						TMPDocument.Description_Option = DescOption.Show_Desc_From_Object
					Case Else
						TMPDocument.Description_Option = DescOption.Show_Desc_From_Link
				End Select
				TMPDocument.ShortDesc = theLN.Substring(69, 80)
			' p2vl, g2pl and p2ul use the same column layout as p2dl.
			Case ReturnLineTypeAsString(DocLineType.p2vl)
				TMPDocument.MY_ID = theLN.Substring(5, 30).ToLower
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "Record ID", TMPDocument.MY_ID)
				TMPDocument.Link_ID = theLN.Substring(36, 30).ToLower
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "Link_ID", TMPDocument.Link_ID)
				Select Case theLN.Substring(67, 1).ToLower
					Case "b"
						TMPDocument.Description_Option = DescOption.Show_Both
					Case "n"
						TMPDocument.Description_Option = DescOption.Dont_Show_Ref_Only
					Case "o"
						TMPDocument.Description_Option = DescOption.Show_Desc_From_Object
					Case Else
						TMPDocument.Description_Option = DescOption.Show_Desc_From_Link
				End Select
				TMPDocument.ShortDesc = theLN.Substring(69, 80)
			Case ReturnLineTypeAsString(DocLineType.g2pl)
				TMPDocument.MY_ID = theLN.Substring(5, 30).ToLower
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "Record ID", TMPDocument.MY_ID)
				TMPDocument.Link_ID = theLN.Substring(36, 30).ToLower
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "Link_ID", TMPDocument.Link_ID)
				Select Case theLN.Substring(67, 1).ToLower
					Case "b"
						TMPDocument.Description_Option = DescOption.Show_Both
					Case "n"
						TMPDocument.Description_Option = DescOption.Dont_Show_Ref_Only
					Case "o"
						TMPDocument.Description_Option = DescOption.Show_Desc_From_Object
					Case Else
						TMPDocument.Description_Option = DescOption.Show_Desc_From_Link
				End Select
				TMPDocument.ShortDesc = theLN.Substring(69, 80)
			Case ReturnLineTypeAsString(DocLineType.p2ul)
				TMPDocument.MY_ID = theLN.Substring(5, 30).ToLower
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "Record ID", TMPDocument.MY_ID)
				TMPDocument.Link_ID = theLN.Substring(36, 30).ToLower
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "Link_ID", TMPDocument.Link_ID)
				Select Case theLN.Substring(67, 1).ToLower
					Case "b"
						TMPDocument.Description_Option = DescOption.Show_Both
					Case "n"
						TMPDocument.Description_Option = DescOption.Dont_Show_Ref_Only
					Case "o"
						TMPDocument.Description_Option = DescOption.Show_Desc_From_Object
					Case Else
						TMPDocument.Description_Option = DescOption.Show_Desc_From_Link
				End Select
				TMPDocument.ShortDesc = theLN.Substring(69, 80)
			Case ReturnLineTypeAsString(DocLineType.usec)
				TMPDocument.MY_ID = theLN.Substring(5, 30).ToLower
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "Record ID", TMPDocument.MY_ID)
				TMPDocument.Security_ID = theLN.Substring(36, 8)
				CheckRequiredField(TMPDocument.Line_Type, TMPDocument.MY_ID, "Security_ID", TMPDocument.Security_ID)
				Validate_SecurityID(TMPDocument.MY_ID, TMPDocument.Security_ID)
				TMPDocument.ShortDesc = theLN.Substring(45, 80)
				TMPDocument.TheType = theLN.Substring(126, 6).ToLower
				' Only n or N in column 135 hides the entry; anything else, blank included, leaves
				' it visible.
				If theLN.Substring(135, 1).ToLower = "n" Then
					TMPDocument.Usersec_Visible = False
				Else
					TMPDocument.Usersec_Visible = True
				End If
			Case Else
				' Unrecognised or blank types are dropped silently, without touching the error
				' flag.
				Exit Sub
		End Select

		' On an empty collection desc and keyw lines are not stored as the first entry, so their
		' text is not kept. Every other kind takes slot 0 without a duplicate check.
		If _docs(0) Is Nothing Then
			' InStr on the joined tags is a substring test; it works here because only recognised
			' tags reach this point.
			If InStr("docproggrpg2plvidop2vlusecp2ulp2dlvid2vidxsurv", TMPDocument.Line_Type) > 0 Then
				_docs(0) = TMPDocument
			End If

		Else
			' Linear scan for an entry this line belongs to; the first match wins and ends the
			' call.
			For i = 0 To _docs.GetUpperBound(0)
         ' A vid2 line updates the location of the vido with the same ID in place and keeps the
         ' previous one in FileLocation_OLD. A vid2 with no such vido falls through to the general
         ' rules below.
         If _docs(i).MY_ID = TMPDocument.MY_ID And _docs(i).Line_Type = "vido" And TMPDocument.Line_Type = "vid2" And TMPDocument.FileLocation.Length > 0 Then
           _docs(i).FileLocation_OLD = _docs(i).FileLocation
           _docs(i).FileLocation = TMPDocument.FileLocation
           'Only one location per video for now.
           Exit Sub
         ' A record takes the place of one of its own type (or of a stray desc or keyw entry), desc
         ' and keyw lines join any record with the ID, and index lines neither match nor are matched.
         ElseIf _docs(i).MY_ID = TMPDocument.MY_ID And _docs(i).Link_ID = TMPDocument.Link_ID And TMPDocument.Line_Type <> "vidx" And _docs(i).Line_Type <> "vidx" _
           And (_docs(i).Line_Type = TMPDocument.Line_Type Or InStr("desckeyw", _docs(i).Line_Type) > 0 Or InStr("desckeyw", TMPDocument.Line_Type) > 0) Then
					' With duplicate checking switched on, a repeated doc, grp, prog, vido or usec
					' record is reported. HaveDocErrors finds the entry matched here whenever it
					' has the same type and ID.
					If __CheckForDocErrors Then
						If InStr("docgrpprogvidousec", TMPDocument.Line_Type) > 0 Then
							HaveDocErrors(TMPDocument.Line_Type, TMPDocument.MY_ID, TMPDocument.Security_ID)
						End If
					End If
					'handle it
					If InStr("docproggrpg2plvidop2vlusecp2ulp2dlsurv", TMPDocument.Line_Type) > 0 Then
						_docs(i) = TMPDocument
					End If

					'Adding  descs is special
					If MatchLineType(TMPDocument.Line_Type, DocLineType.desc) Then
						_docs(i).AddDesc(theLN.Substring(39, 210).Trim, CInt(Val(theLN.Substring(36, 2))))
					End If
					If MatchLineType(TMPDocument.Line_Type, DocLineType.keyw) Then
						_docs(i).AddKeywords(theLN.Substring(39, 210).Trim, CInt(Val(theLN.Substring(36, 2))))
					End If
					Exit Sub
				End If

			Next
			'Didn't find it
			If InStr("docproggrpg2plvidop2vlusecp2ulp2dlvidxsurv", TMPDocument.Line_Type) > 0 Then
				If __CheckForDocErrors Then
					If InStr("docproggrpvidousecvid2vidxsurv", TMPDocument.Line_Type) > 0 Then
						HaveDocErrors(TMPDocument.Line_Type, TMPDocument.MY_ID, TMPDocument.Security_ID)
					End If
				End If
			End If
			'handle it
			ReDim Preserve _docs(_docs.GetUpperBound(0) + 1)
			' Every unmatched entry is appended whatever its type, so desc and keyw lines whose ID
			' has no record yet become entries of their own. A later record with that ID replaces
			' such an entry. ReDim Preserve copies the array on each append.
			_docs(_docs.GetUpperBound(0)) = TMPDocument
		End If
	End Sub

	''' <summary>
	''' Flags a blank or whitespace-only field; columns missing from a short line arrive as spaces
	''' and are caught here. Exceptions are swallowed without setting the flag.
	''' </summary>
	Private Sub CheckRequiredField(Line_Type As String, ID As String, Desc As String, value As String)
		Try
			If value.Trim.Length < 1 Then
				If Not _Document_Had_Error_Loading Then
					MsgBox("Help Meta Data has error for Line Type:" & Line_Type & " Record ID:" & ID & "  Missing Field:" & Desc)
				End If
				_Document_Had_Error_Loading = True
			End If
		Catch ex As Exception

		End Try
	End Sub

	''' <summary>
	''' Checks links once lines are loaded. Each p2vl and p2dl needs a prog entry with its own ID,
	''' plus a vido (p2vl) or doc (p2dl) whose ID equals its Link_ID; p2ul needs only the prog. The
	''' first missing target sets the flag and ends the check, so later broken links go unreported
	''' in that run.
	''' </summary>
	Sub CheckProgVidoUserDocLinks()
		Dim found As Boolean = False
		If _docs(0) Is Nothing Then Exit Sub
		For i = 0 To _docs.GetUpperBound(0)
			Select Case Docs(i).Line_Type
				Case "p2vl"
					'Must have a program with this ID:
					found = False
					For ip = 0 To _docs.GetUpperBound(0)
						' IDs and Link_IDs are both 30-column lowercased slices, so they compare
						' equal without trimming.
						If i <> ip AndAlso _docs(ip).Line_Type = "prog" And _docs(i).MY_ID = _docs(ip).MY_ID Then
							found = True
							Exit For
						End If
					Next
					If Not found Then
						If Not _Document_Had_Error_Loading Then
							MsgBox("Missing Program (" & _docs(i).MY_ID & ") specified by " & Docs(i).Line_Type & " link", vbCritical, "Check Doc Keys")
						End If
						_Document_Had_Error_Loading = True
						Exit Sub
					End If
					'must have a video with this "Link_id"
					found = False
					For ipv = 0 To _docs.GetUpperBound(0)
						If i <> ipv Then
							' The target is found by its own ID matching this entry's Link_ID, not
							' by this entry's ID.
							If _docs(ipv).Line_Type = "vido" And _docs(i).Link_ID = _docs(ipv).MY_ID Then
								found = True
								Exit For
							End If
						End If
					Next
					If found Then
						'okay
					Else
						If Not _Document_Had_Error_Loading Then
							MsgBox("Missing video (" & _docs(i).Link_ID & ") specified by " & Docs(i).Line_Type & " link", vbCritical, "Check Doc Keys")
						End If
						_Document_Had_Error_Loading = True
						Exit Sub
					End If
				Case "p2dl"
					'Must have a program with this ID:
					found = False
					For ip = 0 To _docs.GetUpperBound(0)
						If i <> ip AndAlso _docs(ip).Line_Type = "prog" And _docs(i).MY_ID = _docs(ip).MY_ID Then
							found = True
							Exit For
						End If
					Next
					If Not found Then
						If Not _Document_Had_Error_Loading Then
							MsgBox("Missing program (" & _docs(i).MY_ID & ") specified by " & Docs(i).Line_Type & " link", vbCritical, "Check Doc Keys")
						End If
						_Document_Had_Error_Loading = True
						Exit Sub
					End If
					'must have a doc with this "Link_id"
					found = False
					For ipv = 0 To _docs.GetUpperBound(0)
						If i <> ipv Then
							If _docs(ipv).Line_Type = "doc" And _docs(i).Link_ID = _docs(ipv).MY_ID Then
								found = True
								Exit For
							End If
						End If
					Next
					If found Then
						'okay
					Else
						If Not _Document_Had_Error_Loading Then
							MsgBox("Missing doc (" & _docs(i).Link_ID & ") specified by " & Docs(i).Line_Type & " link", vbCritical, "Check Doc Keys")
						End If
						_Document_Had_Error_Loading = True
						Exit Sub
					End If
				' Only the program side of a p2ul link is checked; its Link_ID is not looked up.
				Case "p2ul"
					'Must have a program with this ID:
					found = False
					For ip = 0 To _docs.GetUpperBound(0)
						If i <> ip AndAlso _docs(ip).Line_Type = "prog" And _docs(i).MY_ID = _docs(ip).MY_ID Then
							found = True
							Exit For
						End If
					Next
					If Not found Then
						If Not _Document_Had_Error_Loading Then
							MsgBox("Missing program (" & _docs(i).MY_ID & ") specified by " & Docs(i).Line_Type & " link", vbCritical, "Check Doc Keys")
						End If
						_Document_Had_Error_Loading = True
						Exit Sub
					End If
			End Select
		Next
	End Sub

	''' <summary>
	''' Scans stored entries of the given type for the same record ID or the same Security_ID; blank
	''' values are skipped. It runs before the new entry is stored, so it compares only against
	''' earlier lines. Both kinds of duplicate can be found in one call, but a message box appears
	''' only while no error has been shown during the load. Add ignores the Boolean result; the
	''' shared flag carries the outcome.
	''' </summary>
	Function HaveDocErrors(Line_Type As String, MY_ID As String, Security_ID As String) As Boolean
		'check for dups
		HaveDocErrors = False
		For i = 0 To _docs.GetUpperBound(0)
       ' The tag is converted to the enum and matched back as a string, giving a case-insensitive
       ' equality of types.
       If MatchLineType(_docs(i).Line_Type, ReturnLineType(Line_Type)) Then
				If _docs(i).MY_ID = MY_ID And MY_ID.Trim.Length > 0 Then
					If Not _Document_Had_Error_Loading Then
             MsgBox("Help found a duplicate Key ID '" & MY_ID & "' for type '" & Line_Type, vbCritical, "Check Doc Keys")
           End If
					_Document_Had_Error_Loading = True
           HaveDocErrors = True
         End If
				' Security IDs are compared only within one type, so the same ID on a doc and on a
				' prog passes.
				If _docs(i).Security_ID = Security_ID And Security_ID.Trim.Length > 0 Then
					If Not _Document_Had_Error_Loading Then
						MsgBox("Help found a duplicate Security Key ID '" & Security_ID & "' for type '" & Line_Type & "' on Key ID '" & MY_ID & "'", vbCritical, "Check Doc Keys")
					End If
					_Document_Had_Error_Loading = True
           HaveDocErrors = True
         End If
			End If
		Next
	End Function

	''' <summary>
	''' Accepts a security ID only when its first character is H and characters 3 to 7 are numeric;
	''' characters 1 and 2 are not checked. Example: "H0012345" passes because "12345" is numeric,
	''' while "X0012345" and "H00ABCDE" fail. Eight spaces are appended first so Substring cannot
	''' run past the end of a short value. Add ignores the result; only the shared flag records a
	''' failure.
	''' </summary>
	Private Function Validate_SecurityID(NameID As String, SecID As String) As Boolean
		Try
			SecID = SecID & "        "
			If Not IsNumeric(SecID.Substring(3, 5)) Or SecID.Substring(0, 1) <> "H" Then
				If Not _Document_Had_Error_Loading Then
					MsgBox("Invalid Security ID failed for ID:" & NameID & "  Sec ID:" & SecID, vbCritical, "Read Help File")
				End If
				_Document_Had_Error_Loading = True
				Return False
			Else
				Return True
			End If
		Catch ex As Exception
			' Any exception while testing the ID is treated like an invalid ID and sets the same
			' flag.
			If Not _Document_Had_Error_Loading Then
				MsgBox("Usersec Security ID failed for NameID:" & NameID & "  Sec ID:" & SecID, vbCritical, "Read Help File")
			End If
			_Document_Had_Error_Loading = True
			Return False
		End Try
	End Function


End Class
