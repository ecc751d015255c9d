' Reads RC beam main-bar arrangements from an STB 1.4 model into a member's left, center and right
' reinforcement records, and finds the girders that use a given section. GetSTBBeamData picks the
' tier strings for each position according to the arrangement kind. For each position it then
' calls GetSTBSectionMainBarInfoDetail, which parses every tier with GetSBarNameSet, collects the
' distinct bar sizes and tallies counts per size and tier through GetSTBTenkin. Only the first two
' sizes are kept, as FKEI and HKEI; three or more make the detail function return a message that
' GetSTBBeamData writes to the section log. GetSTBTaisyou scans the girder list for members with a
' given section ID and reduces their end-node Zpos values to a first and last value.
Option Strict Off
Option Explicit On

Partial Public Module FromSTB14

	'''=========================================================================
	'''<summary>STBから部材断面情報得る(梁)</summary>
	'''=========================================================================
	Private Sub GetSTBBeamData(AddNum As Integer, ByRef buzai As FileFormat.GGGSTAxStructure, ByRef STB_beam As STBclass14.StbModelClass.StbSectionsClass.StbSecBeam_RC.StbSecBar_ArrangementClass)
		' Eighteen tier strings: left, center and right, each with upper and lower tiers 1 to 3.
		' They start empty, so an AddNum outside 1 to 3 leaves them all blank and no bar data is
		' written for any position.
		Dim STBMainBarNLU1 As String = ""
		Dim STBMainBarNLU2 As String = ""
		Dim STBMainBarNLU3 As String = ""
		Dim STBMainBarNLD1 As String = ""
		Dim STBMainBarNLD2 As String = ""
		Dim STBMainBarNLD3 As String = ""

		Dim STBMainBarNCU1 As String = ""
		Dim STBMainBarNCU2 As String = ""
		Dim STBMainBarNCU3 As String = ""
		Dim STBMainBarNCD1 As String = ""
		Dim STBMainBarNCD2 As String = ""
		Dim STBMainBarNCD3 As String = ""

		Dim STBMainBarNRU1 As String = ""
		Dim STBMainBarNRU2 As String = ""
		Dim STBMainBarNRU3 As String = ""
		Dim STBMainBarNRD1 As String = ""
		Dim STBMainBarNRD2 As String = ""
		Dim STBMainBarNRD3 As String = ""

		' AddNum chooses the arrangement array. Case 1 reads every position from one section
		' object, case 2 takes left and center from element 0 and right from element 1, and case 3
		' maps elements 0, 1 and 2 to left, center and right.
		Select Case AddNum
			Case 1 '全断面同一
				STBMainBarNLU1 = STB_beam.StbSecBeam_Same_Section.MainBarNLU1
				STBMainBarNLU2 = STB_beam.StbSecBeam_Same_Section.MainBarNLU2
				STBMainBarNLU3 = STB_beam.StbSecBeam_Same_Section.MainBarNLU3
				STBMainBarNLD1 = STB_beam.StbSecBeam_Same_Section.MainBarNLD1
				STBMainBarNLD2 = STB_beam.StbSecBeam_Same_Section.MainBarNLD2
				STBMainBarNLD3 = STB_beam.StbSecBeam_Same_Section.MainBarNLD3

				STBMainBarNCU1 = STB_beam.StbSecBeam_Same_Section.MainBarNCU1
				STBMainBarNCU2 = STB_beam.StbSecBeam_Same_Section.MainBarNCU2
				STBMainBarNCU3 = STB_beam.StbSecBeam_Same_Section.MainBarNCU3
				STBMainBarNCD1 = STB_beam.StbSecBeam_Same_Section.MainBarNCD1
				STBMainBarNCD2 = STB_beam.StbSecBeam_Same_Section.MainBarNCD2
				STBMainBarNCD3 = STB_beam.StbSecBeam_Same_Section.MainBarNCD3

				STBMainBarNRU1 = STB_beam.StbSecBeam_Same_Section.MainBarNRU1
				STBMainBarNRU2 = STB_beam.StbSecBeam_Same_Section.MainBarNRU2
				STBMainBarNRU3 = STB_beam.StbSecBeam_Same_Section.MainBarNRU3
				STBMainBarNRD1 = STB_beam.StbSecBeam_Same_Section.MainBarNRD1
				STBMainBarNRD2 = STB_beam.StbSecBeam_Same_Section.MainBarNRD2
				STBMainBarNRD3 = STB_beam.StbSecBeam_Same_Section.MainBarNRD3
			Case 2 '始端/終端
				STBMainBarNLU1 = STB_beam.StbSecBeam_Start_End_Section(0).MainBarNLU1
				STBMainBarNLU2 = STB_beam.StbSecBeam_Start_End_Section(0).MainBarNLU2
				STBMainBarNLU3 = STB_beam.StbSecBeam_Start_End_Section(0).MainBarNLU3
				STBMainBarNLD1 = STB_beam.StbSecBeam_Start_End_Section(0).MainBarNLD1
				STBMainBarNLD2 = STB_beam.StbSecBeam_Start_End_Section(0).MainBarNLD2
				STBMainBarNLD3 = STB_beam.StbSecBeam_Start_End_Section(0).MainBarNLD3

				STBMainBarNCU1 = STB_beam.StbSecBeam_Start_End_Section(0).MainBarNCU1
				STBMainBarNCU2 = STB_beam.StbSecBeam_Start_End_Section(0).MainBarNCU2
				STBMainBarNCU3 = STB_beam.StbSecBeam_Start_End_Section(0).MainBarNCU3
				STBMainBarNCD1 = STB_beam.StbSecBeam_Start_End_Section(0).MainBarNCD1
				STBMainBarNCD2 = STB_beam.StbSecBeam_Start_End_Section(0).MainBarNCD2
				STBMainBarNCD3 = STB_beam.StbSecBeam_Start_End_Section(0).MainBarNCD3

				STBMainBarNRU1 = STB_beam.StbSecBeam_Start_End_Section(1).MainBarNRU1
				STBMainBarNRU2 = STB_beam.StbSecBeam_Start_End_Section(1).MainBarNRU2
				STBMainBarNRU3 = STB_beam.StbSecBeam_Start_End_Section(1).MainBarNRU3
				STBMainBarNRD1 = STB_beam.StbSecBeam_Start_End_Section(1).MainBarNRD1
				STBMainBarNRD2 = STB_beam.StbSecBeam_Start_End_Section(1).MainBarNRD2
				STBMainBarNRD3 = STB_beam.StbSecBeam_Start_End_Section(1).MainBarNRD3
			Case 3 '始端/中央/終端
				STBMainBarNLU1 = STB_beam.StbSecBeam_Start_Center_End_Section(0).MainBarNLU1
				STBMainBarNLU2 = STB_beam.StbSecBeam_Start_Center_End_Section(0).MainBarNLU2
				STBMainBarNLU3 = STB_beam.StbSecBeam_Start_Center_End_Section(0).MainBarNLU3
				STBMainBarNLD1 = STB_beam.StbSecBeam_Start_Center_End_Section(0).MainBarNLD1
				STBMainBarNLD2 = STB_beam.StbSecBeam_Start_Center_End_Section(0).MainBarNLD2
				STBMainBarNLD3 = STB_beam.StbSecBeam_Start_Center_End_Section(0).MainBarNLD3

				STBMainBarNCU1 = STB_beam.StbSecBeam_Start_Center_End_Section(1).MainBarNCU1
				STBMainBarNCU2 = STB_beam.StbSecBeam_Start_Center_End_Section(1).MainBarNCU2
				STBMainBarNCU3 = STB_beam.StbSecBeam_Start_Center_End_Section(1).MainBarNCU3
				STBMainBarNCD1 = STB_beam.StbSecBeam_Start_Center_End_Section(1).MainBarNCD1
				STBMainBarNCD2 = STB_beam.StbSecBeam_Start_Center_End_Section(1).MainBarNCD2
				STBMainBarNCD3 = STB_beam.StbSecBeam_Start_Center_End_Section(1).MainBarNCD3

				STBMainBarNRU1 = STB_beam.StbSecBeam_Start_Center_End_Section(2).MainBarNRU1
				STBMainBarNRU2 = STB_beam.StbSecBeam_Start_Center_End_Section(2).MainBarNRU2
				STBMainBarNRU3 = STB_beam.StbSecBeam_Start_Center_End_Section(2).MainBarNRU3
				STBMainBarNRD1 = STB_beam.StbSecBeam_Start_Center_End_Section(2).MainBarNRD1
				STBMainBarNRD2 = STB_beam.StbSecBeam_Start_Center_End_Section(2).MainBarNRD2
				STBMainBarNRD3 = STB_beam.StbSecBeam_Start_Center_End_Section(2).MainBarNRD3
		End Select

		Dim STBMainBarNameL As String
		Dim STBMainBarNameC As String
		Dim STBMainBarNameR As String

		'鉄筋径
		Dim WING1 As String = ""
		Dim WING2 As String = ""

		'本数
		Dim NCUF(3) As Integer
		Dim NCUH(3) As Integer
		Dim NCDF(3) As Integer
		Dim NCDH(3) As Integer

		'左端
		STBMainBarNameL = GetSTBSectionMainBarInfoDetail(STBMainBarNLU1, STBMainBarNLU2, STBMainBarNLU3, STBMainBarNLD1, STBMainBarNLD2, STBMainBarNLD3, WING1, WING2, NCUF, NCUH, NCDF, NCDH)

		' An empty WING1 means no size was parsed for this position, so LTEK keeps whatever values
		' buzai already held.
		If WING1 <> "" Then
			buzai.LTEK.FKEI = WING1
			buzai.LTEK.HKEI = WING2
			'1段毎
			buzai.LTEK.u1futo = NCUF(1)
			buzai.LTEK.u2futo = NCUF(2)
			buzai.LTEK.u3futo = NCUF(3)
			buzai.LTEK.u1hoso = NCUH(1)
			buzai.LTEK.u2hoso = NCUH(2)
			buzai.LTEK.u3hoso = NCUH(3)
			buzai.LTEK.d1futo = NCDF(1)
			buzai.LTEK.d2futo = NCDF(2)
			buzai.LTEK.d3futo = NCDF(3)
			buzai.LTEK.d1hoso = NCDH(1)
			buzai.LTEK.d2hoso = NCDH(2)
			buzai.LTEK.d3hoso = NCDH(3)
		End If

		'中央
		WING1 = ""
		WING2 = ""
		Array.Clear(NCUF, 0, NCUF.Length)
		Array.Clear(NCUH, 0, NCUH.Length)
		Array.Clear(NCDF, 0, NCDF.Length)
		Array.Clear(NCDH, 0, NCDH.Length)

		STBMainBarNameC = GetSTBSectionMainBarInfoDetail(STBMainBarNCU1, STBMainBarNCU2, STBMainBarNCU3, STBMainBarNCD1, STBMainBarNCD2, STBMainBarNCD3, WING1, WING2, NCUF, NCUH, NCDF, NCDH)

		If WING1 <> "" Then
			buzai.CTEK.FKEI = WING1
			buzai.CTEK.HKEI = WING2
			'1段毎
			buzai.CTEK.u1futo = NCUF(1)
			buzai.CTEK.u2futo = NCUF(2)
			buzai.CTEK.u3futo = NCUF(3)
			buzai.CTEK.u1hoso = NCUH(1)
			buzai.CTEK.u2hoso = NCUH(2)
			buzai.CTEK.u3hoso = NCUH(3)
			buzai.CTEK.d1futo = NCDF(1)
			buzai.CTEK.d2futo = NCDF(2)
			buzai.CTEK.d3futo = NCDF(3)
			buzai.CTEK.d1hoso = NCDH(1)
			buzai.CTEK.d2hoso = NCDH(2)
			buzai.CTEK.d3hoso = NCDH(3)
		End If

		'右端
		WING1 = ""
		WING2 = ""
		Array.Clear(NCUF, 0, NCUF.Length)
		Array.Clear(NCUH, 0, NCUH.Length)
		Array.Clear(NCDF, 0, NCDF.Length)
		Array.Clear(NCDH, 0, NCDH.Length)

		STBMainBarNameR = GetSTBSectionMainBarInfoDetail(STBMainBarNRU1, STBMainBarNRU2, STBMainBarNRU3, STBMainBarNRD1, STBMainBarNRD2, STBMainBarNRD3, WING1, WING2, NCUF, NCUH, NCDF, NCDH)

		If WING1 <> "" Then
			buzai.RTEK.FKEI = WING1
			buzai.RTEK.HKEI = WING2
			'1段毎
			buzai.RTEK.u1futo = NCUF(1)
			buzai.RTEK.u2futo = NCUF(2)
			buzai.RTEK.u3futo = NCUF(3)
			buzai.RTEK.u1hoso = NCUH(1)
			buzai.RTEK.u2hoso = NCUH(2)
			buzai.RTEK.u3hoso = NCUH(3)
			buzai.RTEK.d1futo = NCDF(1)
			buzai.RTEK.d2futo = NCDF(2)
			buzai.RTEK.d3futo = NCDF(3)
			buzai.RTEK.d1hoso = NCDH(1)
			buzai.RTEK.d2hoso = NCDH(2)
			buzai.RTEK.d3hoso = NCDH(3)
		End If

		'### STBエラー記録 ##############################################################################

		If STBMainBarNameL <> "" Then
			ConvCommon.ConvLog.SecLog.SecErrorMes = Msg.SecErrFloor() & buzai.Bkai & Msg.SecErrSymbol() & buzai.Fugo & Msg.SecErrLeft() & STBMainBarNameL
		ElseIf STBMainBarNameC <> "" Then
			ConvCommon.ConvLog.SecLog.SecErrorMes = Msg.SecErrFloor() & buzai.Bkai & Msg.SecErrSymbol() & buzai.Fugo & Msg.SecErrCenter() & STBMainBarNameC
		ElseIf STBMainBarNameR <> "" Then
			ConvCommon.ConvLog.SecLog.SecErrorMes = Msg.SecErrFloor() & buzai.Bkai & Msg.SecErrSymbol() & buzai.Fugo & Msg.SecErrRight() & STBMainBarNameR
		End If

		' The check reads the shared message field rather than the local names, so any text
		' already pending there is flushed too; clearing it afterwards keeps the next call from
		' logging it again.
		If ConvCommon.ConvLog.SecLog.SecErrorMes <> "" Then
			ConvCommon.ConvLog.AddSecLog(0)
			ConvCommon.ConvLog.SecLog.SecErrorMes = ""
		End If

		'##################################################################################################

	End Sub
	'''=========================================================================
	'''<summary>STBから部材断面情報を１つ得る</summary>
	'''=========================================================================
	Private Function GetSTBSectionMainBarInfoDetail(STBMainBarNU1 As String, STBMainBarNU2 As String, STBMainBarNU3 As String, STBMainBarND1 As String, STBMainBarND2 As String, STBMainBarND3 As String, ByRef WING1 As String, ByRef WING2 As String, ByRef NCUF() As Integer, ByRef NCUH() As Integer, ByRef NCDF() As Integer, ByRef NCDH() As Integer) As String
		Dim STBMainBarName As String = ""
		' Twelve slots hold two sizes (groups A and B) for each of the six tiers; a tier without a
		' second group contributes "".
		Dim barName(11) As String
		Dim K As Integer
		' Rows are indexes into the distinct-size list and columns 1 to 3 are tiers; tmpNC1
		' collects upper tiers and tmpNC2 lower ones. Twelve slots give at most twelve distinct
		' sizes, which fits the thirteen rows.
		Dim tmpNC1(12, 3) As Integer
		Dim tmpNC2(12, 3) As Integer

		Dim NumA As Integer
		Dim NumB As Integer
		Dim WingA As String = ""
		Dim WingB As String = ""
		GetSBarNameSet(STBMainBarNU1, NumA, WingA, NumB, WingB)
		barName(0) = WingA	'上端1段目
		barName(1) = WingB
		GetSBarNameSet(STBMainBarNU2, NumA, WingA, NumB, WingB)
		barName(2) = WingA	'上端2段目
		barName(3) = WingB
		GetSBarNameSet(STBMainBarNU3, NumA, WingA, NumB, WingB)
		barName(4) = WingA	'上端3段目
		barName(5) = WingB
		GetSBarNameSet(STBMainBarND1, NumA, WingA, NumB, WingB)
		barName(6) = WingA	'下端1段目
		barName(7) = WingB
		GetSBarNameSet(STBMainBarND2, NumA, WingA, NumB, WingB)
		barName(8) = WingA	'下端2段目
		barName(9) = WingB
		GetSBarNameSet(STBMainBarND3, NumA, WingA, NumB, WingB)
		barName(10) = WingA	'下端3段目
		barName(11) = WingB

		' Sorting ignores case and the reverse turns it descending, so for sizes "A", "B", "A", ""
		' the array becomes "B", "A", "A", "" before blanks and duplicates are removed.
		Array.Sort(barName, StringComparer.OrdinalIgnoreCase)
		Array.Reverse(barName)
		Dim outputArray() As String
		outputArray = GetUniqueValues(barName)	' 空白""を取り除く

		'注目鉄筋径
		GetSBarNameSet(STBMainBarNU1, NumA, WingA, NumB, WingB)
		GetSTBTenkin(Msg.BarKeyU1(), outputArray, NumA, WingA, NumB, WingB, tmpNC1, tmpNC2)		'上端1段目
		GetSBarNameSet(STBMainBarNU2, NumA, WingA, NumB, WingB)
		GetSTBTenkin(Msg.BarKeyU2(), outputArray, NumA, WingA, NumB, WingB, tmpNC1, tmpNC2)		'上端2段目
		GetSBarNameSet(STBMainBarNU3, NumA, WingA, NumB, WingB)
		GetSTBTenkin(Msg.BarKeyU3(), outputArray, NumA, WingA, NumB, WingB, tmpNC1, tmpNC2)		'上端3段目
		GetSBarNameSet(STBMainBarND1, NumA, WingA, NumB, WingB)
		GetSTBTenkin(Msg.BarKeyD1(), outputArray, NumA, WingA, NumB, WingB, tmpNC1, tmpNC2)		'下端1段目
		GetSBarNameSet(STBMainBarND2, NumA, WingA, NumB, WingB)
		GetSTBTenkin(Msg.BarKeyD2(), outputArray, NumA, WingA, NumB, WingB, tmpNC1, tmpNC2)		'下端2段目
		GetSBarNameSet(STBMainBarND3, NumA, WingA, NumB, WingB)
		GetSTBTenkin(Msg.BarKeyD3(), outputArray, NumA, WingA, NumB, WingB, tmpNC1, tmpNC2)		'下端3段目

		WING1 = ""
		WING2 = ""
		' Row 0 of the tallies becomes the main-size counts and row 1 the second-size counts; with
		' no sizes at all, both WING values stay "" and the caller skips the position.
		If outputArray.Length >= 1 Then
			WING1 = outputArray(0)
			NCUF(1) = tmpNC1(0, 1)
			NCUF(2) = tmpNC1(0, 2)
			NCUF(3) = tmpNC1(0, 3)

			NCDF(1) = tmpNC2(0, 1)
			NCDF(2) = tmpNC2(0, 2)
			NCDF(3) = tmpNC2(0, 3)

			If outputArray.Length >= 2 Then
				WING2 = outputArray(1)
				NCUH(1) = tmpNC1(1, 1)
				NCUH(2) = tmpNC1(1, 2)
				NCUH(3) = tmpNC1(1, 3)

				NCDH(1) = tmpNC2(1, 1)
				NCDH(2) = tmpNC2(1, 2)
				NCDH(3) = tmpNC2(1, 3)
			End If
		End If

		'現状３種類以上の鉄筋径はエラー扱い
		If outputArray.Length >= 3 Then
			STBMainBarName = Msg.TooManyBarsHead()
			For K = 2 To outputArray.Length - 1
				STBMainBarName = STBMainBarName & outputArray(K) & Msg.ListSeparator()
			Next K
			STBMainBarName = STBMainBarName & Msg.TooManyBarsTail()
		End If

		Return STBMainBarName
	End Function
	'A function to remove an empty string from an array of strings
	Public Function GetUniqueValues(inputArray As String()) As String()
		' HashSet uses its default ordinal, case-sensitive comparer, so entries differing only in
		' case stay distinct even though the earlier sort ignored case. An input with only blanks
		' gives Count 0, a bound of -1 and so an empty array.
		Dim uniqueSet As New HashSet(Of String)(inputArray)
		uniqueSet.Remove("")
		Dim uniqueArray(uniqueSet.Count - 1) As String
		uniqueSet.CopyTo(uniqueArray)
		Return uniqueArray
	End Function
	''' <summary>
	''' A bar string holds up to two groups split by BarGroupDelimiter; each group splits by
	''' BarCountDelimiter into a count and a size. An empty string leaves both counts 0 and both
	''' sizes "". Integer.Parse throws a FormatException when a count part is not numeric.
	''' </summary>
	Private Sub GetSBarNameSet(STBMainBarName As String, ByRef NumA As Integer, ByRef WingA As String, ByRef NumB As Integer, ByRef WingB As String)
		NumA = 0
		NumB = 0
		WingA = ""
		WingB = ""
		If STBMainBarName <> "" Then
			Dim I As Integer
			Dim ws1 As String() = STBMainBarName.Split(Msg.BarGroupDelimiter())
			' The second group is read only when the text after the group delimiter is not empty.
			Dim loopvalue As Integer = 2
			If ws1(1) = "" Then loopvalue = 1
			For I = 0 To loopvalue - 1
				Dim ws2 As String() = ws1(I).Split(Msg.BarCountDelimiter())
				Select Case I
					Case 0
						NumA = Integer.Parse(ws2(0))
						WingA = ws2(1)
					Case 1
						NumB = Integer.Parse(ws2(0))
						WingB = ws2(1)
				End Select
			Next
		End If
	End Sub
	''' <summary>
	''' Finds the index of WingA in outputArray and adds NumA to that row, in the column chosen by
	''' the tier key: U keys go to NC1 and D keys to NC2. Group B is handled the same way. If A has
	''' 3 bars at index 0 and B has 2 bars at index 1 for BarKeyU1, then NC1(0,1) gains 3 and
	''' NC1(1,1) gains 2. If both groups name the same size, both counts go to one cell. A key
	''' matching none of the six cases adds nothing.
	''' </summary>
	Private Sub GetSTBTenkin(BarName As String, outputArray As String(), NumA As Integer, WingA As String, NumB As Integer, WingB As String, ByRef NC1(,) As Integer, ByRef NC2(,) As Integer)
		Dim BarN As Integer = -1
		If WingA <> "" Then
			For K = 0 To outputArray.Count - 1
				If outputArray(K) = WingA Then
					BarN = K
					Exit For
				End If
			Next
			If BarN >= 0 Then
				Select Case BarName
					Case Msg.BarKeyU1()
						NC1(BarN, 1) = NC1(BarN, 1) + NumA
					Case Msg.BarKeyU2()
						NC1(BarN, 2) = NC1(BarN, 2) + NumA
					Case Msg.BarKeyU3()
						NC1(BarN, 3) = NC1(BarN, 3) + NumA
					Case Msg.BarKeyD1()
						NC2(BarN, 1) = NC2(BarN, 1) + NumA
					Case Msg.BarKeyD2()
						NC2(BarN, 2) = NC2(BarN, 2) + NumA
					Case Msg.BarKeyD3()
						NC2(BarN, 3) = NC2(BarN, 3) + NumA
				End Select
			End If
		End If
		' Reset so that a size missing from the list cannot reuse group A's index.
		BarN = -1
		If WingB <> "" Then
			For K = 0 To outputArray.Count - 1
				If outputArray(K) = WingB Then
					BarN = K
					Exit For
				End If
			Next
			If BarN >= 0 Then
				Select Case BarName
					Case Msg.BarKeyU1()
						NC1(BarN, 1) = NC1(BarN, 1) + NumB
					Case Msg.BarKeyU2()
						NC1(BarN, 2) = NC1(BarN, 2) + NumB
					Case Msg.BarKeyU3()
						NC1(BarN, 3) = NC1(BarN, 3) + NumB
					Case Msg.BarKeyD1()
						NC2(BarN, 1) = NC2(BarN, 1) + NumB
					Case Msg.BarKeyD2()
						NC2(BarN, 2) = NC2(BarN, 2) + NumB
					Case Msg.BarKeyD3()
						NC2(BarN, 3) = NC2(BarN, 3) + NumB
				End Select
			End If
		End If
	End Sub

	'''=========================================================================
	'''<summary>対象となる部材情報を取得する</summary>
	'''=========================================================================
	Private Sub GetSTBTaisyou(SecID As Integer, ByRef F As Integer, ByRef L As Integer, ByRef Num As Integer, ByRef Duar() As ConvData.GirPosInfo, ContainsJT2 As Boolean, Optional ByRef JT2ID As Integer = 0)
		' All outputs are reset first. Duar(0) stays a blank placeholder, matches are stored from
		' index 1, and Num ends as the count of matches.
		JT2ID = 0
		ReDim Duar(0)
		Duar(0) = New ConvData.GirPosInfo
		Num = 0
		F = 0
		L = 0

		Dim N As Integer
		Dim GirderSecID As Integer
		Dim INDNODE1 As Integer
		Dim INDNODE2 As Integer
		Dim ZS As Integer
		Dim ZE As Integer

		If stb14.StbModel.StbMembers.StbGirders IsNot Nothing Then

			' N runs 1-based, so the girder's zero-based list index N-1 is what is stored in
			' STBHaichiInd.
			For N = 1 To stb14.StbModel.StbMembers.StbGirders.Count

				GirderSecID = stb14.StbModel.StbMembers.StbGirders(N - 1).id_section

				If GirderSecID = SecID Then
					Num = Num + 1
					ReDim Preserve Duar(Num)

					Duar(Num) = New ConvData.GirPosInfo
					Duar(Num).STBHaichiInd = N - 1
					Duar(Num).STBSectionID = GirderSecID

					INDNODE1 = stb14.StbModel.StbMembers.StbGirders(N - 1).idNode_start
					INDNODE2 = stb14.StbModel.StbMembers.StbGirders(N - 1).idNode_end

					' An index of -1 means the node ID was not found; ZS or ZE then keeps the
					' value from the previous matching girder, or 0 for the first one.
					Dim IND1 As Integer = NodeIndexById(INDNODE1)
					Dim IND2 As Integer = NodeIndexById(INDNODE2)

					If IND1 <> -1 Then
						ZS = NodeAxes.Zpos(IND1)
					End If
					If IND2 <> -1 Then
						ZE = NodeAxes.Zpos(IND2)
					End If

					' F is treated as unset while 0. For the first girder, if its start node has
					' the NodeKindKey kind and ContainsJT2 is true, F takes the end Zpos (only if
					' positive); otherwise it takes the start Zpos. Later girders lower F whenever
					' their start Zpos is smaller.
					If F = 0 Then
						If IND1 <> -1 AndAlso stb14.StbModel.StbNodes(IND1).kind = Msg.NodeKindKey() And ContainsJT2 Then
							If ZE > 0 Then
								F = ZE
							End If
						Else
							F = ZS
						End If
					ElseIf ZS < F Then
						F = ZS
					End If

					' L mirrors F: the end node's kind decides whether the start Zpos stands in
					' for it, and later girders raise L whenever their end Zpos is larger.
					If L = 0 Then
						If IND2 <> -1 AndAlso stb14.StbModel.StbNodes(IND2).kind = Msg.NodeKindKey() And ContainsJT2 Then
							If ZS > 0 Then
								L = ZS
							End If
						Else
							L = ZE
						End If
					ElseIf ZE > L Then
						L = ZE
					End If

					' JT2ID comes from the first matching girder with a positive joint ID, with
					' the start joint taking precedence over the end joint.
					If JT2ID = 0 Then
						If stb14.StbModel.StbMembers.StbGirders(N - 1).joint_id_start > 0 Then
							JT2ID = stb14.StbModel.StbMembers.StbGirders(N - 1).joint_id_start
						ElseIf stb14.StbModel.StbMembers.StbGirders(N - 1).joint_id_end > 0 Then
							JT2ID = stb14.StbModel.StbMembers.StbGirders(N - 1).joint_id_end
						End If
					End If
				End If
			Next N
		End If

		' A value still 0 becomes 1, and the swap then makes F no greater than L; for example, F =
		' 5 and L = 3 become 3 and 5.
		If F = 0 Then F = 1
		If L = 0 Then L = 1

		If F > L Then
			CoordTool.SwapValue(F, L)
		End If
	End Sub


End Module
