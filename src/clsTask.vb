' Generates one arithmetic exercise, checks the answers typed for it, reports it and persists it.
' The settings constructor picks an enabled operation and draws operands whose running result
' stays within the allowed range. It can scale them to decimals, and for subtraction and division
' it reorders them so the question works out to the stored result. AddAttempt records each typed
' answer with its time and checks it against that result; Duration_sec, Report and the statistics
' read those attempts. Save and Load write and read the same line-per-value sequence, so their
' order must match, and the StreamReader constructor just calls Load.
Imports System.Text
Imports System.IO

Friend Class clsTask
	Friend Enum menuType
		None = -1
		Addition = 0
		Subtraction = 1
		Multiplication = 2
		Division = 3
	End Enum
	
	Private meintType As menuType
	
	Private mdblArg() As Double
	Private mintNArg As Integer
	
	Private mdblResult As Double
	
	Private mdtmStart As Date
	
	''' <summary>
	''' Attempt text and time arrays start with one element and grow through ReDimAttempt; entries
	''' live at 1..mintNAttempt, and mintMAttempt is the allocated upper bound.
	''' </summary>
	Private mdtmAttempt(0) As Date
	Private mstrAttempt(0) As String
	Private mintNAttempt As Integer
	Private mintMAttempt As Integer
	
	Friend Sub New(ByVal vsrd As StreamReader)
		
		Load(vsrd)
		
	End Sub
	
	''' <summary>
	''' Builds a random task from the settings. Operands are first generated as a forward chain (a
	''' running sum or product), then rounded and possibly scaled to decimals. Only then are they
	''' stored, and for subtraction and division the chain total becomes the first operand.
	''' </summary>
	Friend Sub New(ByVal vSettings As clsSettings)
		Dim blnOK As Boolean
		Dim dblArg() As Double
		Dim dblResult As Double
		Dim dblHelp As Double
		Dim intArgRangeMin As Integer
		Dim intArgRangeMultMin As Integer
		Dim intArgRangeMax As Integer
		Dim intArgRangeMultMax As Integer
		Dim intArg As Integer
		Dim intAttempt As Integer
		Dim intAttemptOverall As Integer
		Dim dblFact As Double
		Dim intBase As Integer
		Dim sngHelp As Single
		
		mintNArg = 0
		meintType = menuType.None
		
		mintNAttempt = 0
		
		mdtmStart = Now
		
		With vSettings
			intArgRangeMin = .mDifficulty.mintArgRangeAddMin
			intArgRangeMax = .mDifficulty.mintArgRangeAddMax
			intArgRangeMultMin = .mDifficulty.mintArgRangeMultMin
			intArgRangeMultMax = .mDifficulty.mintArgRangeMultMax
			
			' Draws cases until one hits an enabled operation, so at least one operation flag must
			' be set for this loop to end.
			Do
				Select Case RndInt(0, 3)
					Case 0
						If .mblnAddition Then
							meintType = menuType.Addition
							Exit Do
						End If
					Case 1
						If .mblnSubtraction Then
							meintType = menuType.Subtraction
							Exit Do
						End If
					Case 2
						If .mblnMultiplication Then
							meintType = menuType.Multiplication
							Exit Do
						End If
					Case 3
						If .mblnDivision Then
							meintType = menuType.Division
							Exit Do
						End If
				End Select
			Loop
			
			' Division raises both lower bounds to at least 1, so no drawn operand is 0; any
			' operand can end up as a divisor.
			If meintType = menuType.Division Then
				intArgRangeMin = MaxInt(intArgRangeMin, 1)
				intArgRangeMultMin = MaxInt(intArgRangeMultMin, 1)
			End If
			
			' The operand count lies between the configured minimum and maximum; dblArg is sized
			' to that count and used from index 1.
			mintNArg = .mDifficulty.mintArgCountMin + RndInt(0, .mDifficulty.mintArgCountMax - .mDifficulty.mintArgCountMin)
			ReDim dblArg(mintNArg)
			
		End With
		
		Select Case meintType
			' For products, the per-operand maximum is derived from the result limit as base times
			' resultMax to the power fact, capped by the multiplication maximum. Example: two
			' operands and a result limit of 100 give 2 * 100^0.5 = 20.
			Case menuType.Multiplication, menuType.Division
				Select Case mintNArg
					Case 2
						intBase = 2
						dblFact = 0.5
					Case 3
						intBase = 3
						dblFact = 0.4
					Case 4
						intBase = 4
						dblFact = 0.33
					Case 5
						intBase = 5
						dblFact = 0.25
					Case Else
						intBase = mintNArg
						dblFact = 1 / mintNArg
				End Select
				intArgRangeMax = MinInt(intArgRangeMultMax, CInt(intBase * (vSettings.mDifficulty.mintResultRangeMax ^ dblFact)))
				intArgRangeMin = MinInt(intArgRangeMultMin, intArgRangeMultMax)
		End Select
		
		' Allows up to 100 full restarts; each builds the chain one operand at a time, giving each
		' new operand up to 100 draws to keep the running result in range.
		For intAttemptOverall = 1 To 100
			
			intArg = 1
			dblArg(intArg) = GetArg(intArgRangeMin, intArgRangeMax, vSettings.mblnNegativeNumbers)
			dblHelp = dblArg(intArg)
			
			Do
				intArg += 1
				blnOK = False
				
				For intAttempt = 1 To 100
					dblArg(intArg) = GetArg(intArgRangeMin, intArgRangeMax, vSettings.mblnNegativeNumbers)
					
					Select Case meintType
						Case menuType.Addition, menuType.Subtraction
							dblResult = dblHelp + dblArg(intArg)
						Case menuType.Multiplication, menuType.Division
							dblResult = dblHelp * dblArg(intArg)
					End Select
					
					' A running result is accepted when its magnitude is within the result limit
					' and, unless negatives are allowed, it is strictly positive, so a zero result
					' is rejected in that case.
					blnOK = Math.Abs(dblResult) <= vSettings.mDifficulty.mintResultRangeMax And _
							(vSettings.mblnNegativeNumbers Or dblResult > 0)
					
					If blnOK Then
						dblHelp = dblResult
						Exit For
					End If
				Next intAttempt
				
				' Stops when the last operand is placed or when one found no fitting value; in the
				' second case the outer loop starts over.
				If intArg = mintNArg Or Not blnOK Then Exit Do
			Loop
			
			If blnOK Then Exit For
		Next intAttemptOverall
		
		If Not blnOK Then
			MsgBox("Konnte keine Aufgabe erstellen")
			' The task keeps no operands, so Question, Report and Save find none to read.
			mintNArg = 0
			Exit Sub
		End If
		
		' Int(x + 0.5) rounds to the nearest whole number with halves going up, e.g. 2.5 to 3 and
		' -2.5 to -2.
		For intArg = 1 To mintNArg
			dblArg(intArg) = Int(dblArg(intArg) + 0.5)
		Next intArg
		dblHelp = Int(dblHelp + 0.5)
		
		' In decimal mode, sums stay whole about 30% of the time, get one decimal 50% and two
		' decimals 20%. The same scaling is applied to every operand and to the total, so the
		' total still matches. For products, each factor divided by 10 divides the total by 10 as
		' well; division scales only one factor.
		If vSettings.mblnComma Then
			Select Case meintType
				Case menuType.Addition, menuType.Subtraction
					sngHelp = Rnd()
					If sngHelp >= 0.3F Then
						If sngHelp < 0.8F Then
							For intArg = 1 To mintNArg : dblArg(intArg) /= 10 : Next intArg
							dblHelp /= 10
						Else
							For intArg = 1 To mintNArg : dblArg(intArg) /= 100 : Next intArg
							dblHelp /= 100
						End If
					End If
				Case menuType.Multiplication
					For intArg = 1 To mintNArg
						If Rnd() < 0.67 Then
							dblArg(intArg) /= 10
							dblHelp /= 10
						End If
					Next intArg
				Case menuType.Division
					If Rnd() < 0.67 Then
						intArg = 1 + RndInt(0, mintNArg - 1)
						dblArg(intArg) /= 10
						dblHelp /= 10
					End If
			End Select
		End If
		
		ReDim mdblArg(mintNArg)
		
		' Addition and multiplication keep the drawn order. Subtraction and division put the chain
		' total first, followed by the other drawn operands in reverse, which leaves the first
		' drawn operand as the answer. Example: drawn 5, 7, 2 with total 14 becomes 14 - 2 - 7 =
		' 5.
		Select Case meintType
			Case menuType.Addition, menuType.Multiplication
				For intArg = 1 To mintNArg
					mdblArg(intArg) = RemoveRoundError(dblArg(intArg))
				Next intArg
			Case menuType.Subtraction, menuType.Division
				mdblArg(1) = RemoveRoundError(dblHelp)
				For intArg = 2 To mintNArg
					mdblArg(intArg) = RemoveRoundError(dblArg(mintNArg + 2 - intArg))
				Next intArg
		End Select
		
		' The result is recomputed from the stored operands rather than taken from the chain, so
		' it reflects the decimal scaling and the rounding cleanup.
		dblHelp = mdblArg(1)
		For intArg = 2 To mintNArg
			Select Case meintType
				Case menuType.Addition
					dblHelp = dblHelp + mdblArg(intArg)
				Case menuType.Subtraction
					dblHelp = dblHelp - mdblArg(intArg)
				Case menuType.Multiplication
					dblHelp = dblHelp * mdblArg(intArg)
				Case menuType.Division
					dblHelp = dblHelp / mdblArg(intArg)
			End Select
		Next intArg
		
		mdblResult = RemoveRoundError(dblHelp)
		
	End Sub
	
	''' <summary>
	''' Resets to an empty task; Load uses it when the stored header number is too large.
	''' </summary>
	Private Sub Clear()
		
		meintType = menuType.None
		mintNArg = 0
		mdblResult = 0
		mdtmStart = CDate(Nothing)
		mintNAttempt = 0
	End Sub
	
	''' <summary>
	''' Draws min plus RndInt(0, max - min), then flips the sign with probability one half when
	''' negatives are allowed.
	''' </summary>
	Private Function GetArg(ByVal vintNumRangeArgsMin As Integer, ByVal vintNumRangeArgsMax As Integer, _
					ByVal vblnNegativeNumbers As Boolean) As Double
		Dim dblArg As Double
		
		dblArg = vintNumRangeArgsMin + RndInt(0, vintNumRangeArgsMax - vintNumRangeArgsMin)
		
		If vblnNegativeNumbers Then
			If Rnd() < 0.5 Then dblArg = -dblArg
		End If
		Return dblArg
	End Function
	
	
	''' <summary>
	''' Rounds to nine decimals, so 0.1 + 0.2, held as 0.30000000000000004, becomes 0.3.
	''' </summary>
	Private Function RemoveRoundError(ByVal vdblNum As Double) As Double
		Return Int(vdblNum * 1000000000.0# + 0.5#) / 1000000000.0#
	End Function
	
	Friend ReadOnly Property StartDate() As Date
		Get
			Return mdtmStart
		End Get
	End Property
	
	''' <summary>
	''' Joins the operands with the operation's sign. Negative operands after the first are
	''' bracketed, e.g. 5 - (-3), so two signs never touch.
	''' </summary>
	Friend ReadOnly Property Question() As String
		Get
			Dim strb As New System.Text.StringBuilder
			Dim intArg As Integer
			For intArg = 1 To mintNArg
				If intArg > 1 Then
					Select Case meintType
						Case menuType.Addition : strb.Append(" + ")
						Case menuType.Subtraction : strb.Append(" - ")
						Case menuType.Multiplication : strb.Append(" " & Chr(183) & " ")
						Case menuType.Division : strb.Append(" : ")
					End Select
				End If
				
				If intArg > 1 And mdblArg(intArg) < 0 Then
					strb.Append("(" & NumFormat(mdblArg(intArg)) & ")")
				Else
					strb.Append(NumFormat(mdblArg(intArg)))
				End If
			Next intArg
			Return SReplace(strb.ToString, ".", ",")
		End Get
	End Property
	
	''' <summary>
	''' Each call appends one attempt, grows the arrays if needed, stamps the attempt with the
	''' current time and returns whether that answer is right.
	''' </summary>
	Friend Function AddAttempt(ByVal vstrText As String) As Boolean
		
		mintNAttempt += 1
		If mintNAttempt > mintMAttempt Then ReDimAttempt(mintNAttempt)
		
		mstrAttempt(mintNAttempt) = vstrText
		mdtmAttempt(mintNAttempt) = Now
		
		Return AttemptIsRight(mintNAttempt)
		
	End Function
	
	''' <summary>
	''' Only ever grows the arrays; Preserve keeps the existing entries.
	''' </summary>
	Private Sub ReDimAttempt(ByVal vintNewDim As Integer)
		
		If vintNewDim > mintMAttempt Then
			mintMAttempt = vintNewDim
			ReDim Preserve mstrAttempt(mintMAttempt)
			ReDim Preserve mdtmAttempt(mintMAttempt)
		End If
	End Sub
	
	Friend Function LastAttemptWasRight() As Boolean
		If mintNAttempt <= 0 Then
			Return False
		Else
			Return AttemptIsRight(mintNAttempt)
		End If
	End Function
	
	''' <summary>
	''' Both the parsed answer and the result are compared as Single, so an answer only has to match
	''' the result to single precision.
	''' </summary>
	Private Function AttemptIsRight(ByVal vintAttempt As Integer) As Boolean
		Dim sngAnswer As Single
		
		sngAnswer = CultSng(mstrAttempt(vintAttempt), -1000000.0!)
		
		Return sngAnswer = CSng(mdblResult)
	End Function
	
	Friend ReadOnly Property AttemptCount() As Integer
		Get
			Return mintNAttempt
		End Get
	End Property
	
	Friend ReadOnly Property Result() As Double
		Get
			Return mdblResult
		End Get
	End Property
	
	''' <summary>
	''' Time from task creation to the latest attempt; it is 0 while nothing has been entered.
	''' </summary>
	Friend ReadOnly Property Duration_sec() As Double
		Get
			If mintNAttempt > 0 Then
				Duration_sec = mdtmAttempt(mintNAttempt).Subtract(mdtmStart).TotalSeconds
			Else
				Duration_sec = 0.0#
			End If
		End Get
	End Property
	
	''' <summary>
	''' Builds one log line: the duration, the question with its result, then the wrong answers.
	''' Consecutive repeats of a wrong answer are listed once, and "!" marks a task that was never
	''' answered right. Example: attempts 7, 7, 8 followed by a right one give "[nicht 7 oder 8]".
	''' </summary>
	Default Friend ReadOnly Property Report(ByVal vblnUseTab As Boolean) As String
		Get
			Dim strb As New System.Text.StringBuilder
			Dim dblDuration_sec As Double
			Dim blnLastAttemptRight As Boolean
			Dim intAttempt As Integer
			Dim intAttemptWrong As Integer
			
			If mintNAttempt > 0 Then
				blnLastAttemptRight = AttemptIsRight(mintNAttempt)
				dblDuration_sec = Duration_sec
			Else
				blnLastAttemptRight = False
				dblDuration_sec = 0.0#
			End If
			
			
			strb.Append("[" & CultStr(dblDuration_sec, 1, True) & " Sek.]")
			strb.Append(IIfStr(vblnUseTab, vbTab, "   "))
			
			strb.Append(Question & " = " & NumFormat(Result))
			
			intAttemptWrong = mintNAttempt
			If blnLastAttemptRight Then
				intAttemptWrong -= 1
			End If
			
			If intAttemptWrong > 0 Then
				strb.Append(IIfStr(vblnUseTab, vbTab, "    "))
				strb.Append("[nicht ")
				
				For intAttempt = 1 To intAttemptWrong
					
					' Or evaluates both sides, so the first attempt also reads index 0; the arrays
					' always have that element, so the read stays in range.
					If intAttempt = 1 Or mstrAttempt(intAttempt) <> mstrAttempt(intAttempt - 1) Then
						
						If intAttempt > 1 Then strb.Append(" oder ")
						
						strb.Append(Trim(mstrAttempt(intAttempt)))
					End If
				Next intAttempt
				
				If blnLastAttemptRight Then
					strb.Append("]")
				Else
					strb.Append("!]")
				End If
				
			End If
			
			Return strb.ToString
			
		End Get
	End Property
	
	''' <summary>
	''' Writes two header numbers, the type, the operand count and operands, the result, the start
	''' time as binary, then the attempt count and each attempt's time and text.
	''' </summary>
	Friend Sub Save(ByVal vswr As System.IO.StreamWriter)
		Dim intArg As Integer
		Dim intAttempt As Integer
		
		vswr.WriteLine(DataStr(10000))
		
		vswr.WriteLine(DataStr(10003))
		
		vswr.WriteLine(DataStr(CInt(meintType)))
		
		vswr.WriteLine(DataStr(mintNArg))
		For intArg = 1 To mintNArg
			vswr.WriteLine(DataStr(mdblArg(intArg)))
		Next intArg
		
		vswr.WriteLine(DataStr(mdblResult))
		vswr.WriteLine(DataStr(mdtmStart.ToBinary))
		
		vswr.WriteLine(DataStr(mintNAttempt))
		For intAttempt = 1 To mintNAttempt
			vswr.WriteLine(DataStr(mdtmAttempt(intAttempt).ToBinary))
			vswr.WriteLine(IOTextVT3(mstrAttempt(intAttempt)))
		Next intAttempt
		
	End Sub
	
	Friend Sub Load(ByVal vsrd As System.IO.StreamReader)
		Dim intVersion As Integer
		Dim intSubVersion As Integer
		Dim intArg As Integer
		Dim intAttempt As Integer
		
		intVersion = DataInt(vsrd.ReadLine(), 0)
		intSubVersion = DataInt(vsrd.ReadLine(), 0)
		
		' A first header above 10003 is treated as unreadable, and the task is cleared.
		If intVersion > 10003 Then
			Clear()
			Exit Sub
		End If
		
		Try
			meintType = CType(DataInt(vsrd.ReadLine(), 0), menuType)
		Catch ex As Exception
			meintType = menuType.None
			Exit Sub
		End Try
		
		mintNArg = DataInt(vsrd.ReadLine(), 0)
		ReDim mdblArg(mintNArg)
		For intArg = 1 To mintNArg
			mdblArg(intArg) = DataDbl(vsrd.ReadLine(), 0.0#)
		Next intArg
		
		mdblResult = DataDbl(vsrd.ReadLine(), 0.0#)
		
		mdtmStart = Date.FromBinary(DataLng(vsrd.ReadLine(), 0))
		
		mintNAttempt = DataInt(vsrd.ReadLine(), 0)
		ReDimAttempt(mintNAttempt)
		For intAttempt = 1 To mintNAttempt
			mdtmAttempt(intAttempt) = Date.FromBinary(DataLng(vsrd.ReadLine(), 0))
			mstrAttempt(intAttempt) = IOTextVT3Restore(vsrd.ReadLine)
		Next intAttempt
	End Sub
	
	''' <summary>
	''' Both bounds are inclusive.
	''' </summary>
	Friend Function MatchesTimeSpan(ByVal vdtmBegin As Date, ByVal vdtmEnd As Date) As Boolean
		Return (mdtmStart >= vdtmBegin And mdtmStart <= vdtmEnd)
	End Function
	
End Class
