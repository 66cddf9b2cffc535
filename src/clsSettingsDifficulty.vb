''' <summary>
''' Holds one difficulty setting as seven integers: the minimum and maximum operand count, min/max
''' ranges for addition and multiplication operands, and a result ceiling. A shared constructor
''' builds six fixed presets, and instances copy from them through SetPrefs/CopyFrom. The same
''' fields move between the settings form (GetFromFrm, SetToFrm, SetAsDefault) and a text stream
''' (Save, Load). PrefDifficulty compares the fields with each preset to name the level, and ToText
''' and SetToFrm use that result. EnsureIntegrity reorders swapped bounds after user edits.
''' </summary>
Friend Class clsSettingsDifficulty
	''' <summary>
	''' Used as an inclusive upper bound in every loop over presets, so each loop visits indices 0
	''' through 5.
	''' </summary>
	Private Const mintN_PREF As Integer = 5
	''' <summary>
	''' Default preset index. Parameterless SetPrefs loads it, out-of-range levels fall back to it,
	''' and FillCbo selects it first.
	''' </summary>
	Private Const mintPREF_DIFFICULTY As Integer = 2
	
	''' <summary>
	''' The bound is an upper index, so this holds six presets, 0 to 5.
	''' </summary>
	Friend Shared mPrefs(mintN_PREF) As clsSettingsDifficulty
	
	''' <summary>
	''' Builds the six shared presets once, before the class is first used.
	''' </summary>
	Shared Sub New()
		Dim intN As Integer
		
		' Each preset comes from the Integer constructor, which never reads mPrefs, so filling the
		' array here cannot see a half-built table.
		For intN = 0 To mintN_PREF
			mPrefs(intN) = New clsSettingsDifficulty(intN)
		Next intN
	End Sub
	
	''' <summary>
	''' Bounds on how many operands a task has. Preset 3 allows 2 or 3, preset 5 exactly 4.
	''' </summary>
	Friend mintArgCountMin As Integer
	Friend mintArgCountMax As Integer
	
	''' <summary>
	''' Operand range for +/-. Every preset starts at 0 and differs in its maximum, so no two
	''' presets are equal.
	''' </summary>
	Friend mintArgRangeAddMin As Integer
	Friend mintArgRangeAddMax As Integer
	
	Friend mintArgRangeMultMin As Integer
	Friend mintArgRangeMultMax As Integer
	
	''' <summary>
	''' Ceiling shown by ToText as "Zahlen bis". Each preset sets it equal to the +/- maximum.
	''' </summary>
	Friend mintResultRangeMax As Integer
	
	''' <summary>
	''' Leaves every field at zero. No preset has a zero operand count, so PrefDifficulty returns -1
	''' for such an object.
	''' </summary>
	Friend Sub New()
		
	End Sub
	
	Friend Sub New(ByVal vModel As clsSettingsDifficulty)
		CopyFrom(vModel)
	End Sub
	
	''' <summary>
	''' Values outside 0 to 5 match no case and leave every field at zero.
	''' </summary>
	Friend Sub New(ByVal vintDifficulty As Integer)
		
		Select Case vintDifficulty
			Case 0 'kinderleicht
				mintArgCountMin = 2
				mintArgCountMax = 2
				
				mintArgRangeAddMin = 0
				mintArgRangeAddMax = 20
				
				mintArgRangeMultMin = 0
				mintArgRangeMultMax = 10
				
				mintResultRangeMax = 20
				
			Case 1 'einfach
				mintArgCountMin = 2
				mintArgCountMax = 2
				
				mintArgRangeAddMin = 0
				mintArgRangeAddMax = 50
				
				mintArgRangeMultMin = 0
				mintArgRangeMultMax = 10
				
				mintResultRangeMax = 50
				
			Case 2 'mittel
				mintArgCountMin = 2
				mintArgCountMax = 2
				
				mintArgRangeAddMin = 0
				mintArgRangeAddMax = 100
				
				mintArgRangeMultMin = 0
				mintArgRangeMultMax = 20
				
				mintResultRangeMax = 100
				
			Case 3 'schwer
				mintArgCountMin = 2
				mintArgCountMax = 3
				
				mintArgRangeAddMin = 0
				mintArgRangeAddMax = 300
				
				mintArgRangeMultMin = 0
				mintArgRangeMultMax = 30
				
				mintResultRangeMax = 300
				
			Case 4 'sehr schwer
				mintArgCountMin = 3
				mintArgCountMax = 4
				
				mintArgRangeAddMin = 0
				mintArgRangeAddMax = 1000
				
				mintArgRangeMultMin = 0
				mintArgRangeMultMax = 50
				
				mintResultRangeMax = 1000
				
			Case 5 'Einstein-Modus
				mintArgCountMin = 4
				mintArgCountMax = 4
				
				mintArgRangeAddMin = 0
				mintArgRangeAddMax = 100000
				
				mintArgRangeMultMin = 0
				mintArgRangeMultMax = 100
				
				mintResultRangeMax = 100000
				
		End Select
	End Sub
	
	''' <summary>
	''' Overwrites all seven fields from the form's text boxes and does not reorder them. Call
	''' EnsureIntegrity afterwards if min and max may be swapped.
	''' </summary>
	Friend Sub GetFromFrm(ByVal frm As frmSettings)
		
		With frm
			mintArgCountMin = .mTxtArgCountMin.ToInt
			mintArgCountMax = .mTxtArgCountMax.ToInt
			
			mintArgRangeAddMin = .mTxtArgRangeAddMin.ToInt
			mintArgRangeAddMax = .mTxtArgRangeAddMax.ToInt
			
			mintArgRangeMultMin = .mTxtArgRangeMultMin.ToInt
			mintArgRangeMultMax = .mTxtArgRangeMultMax.ToInt
			
			mintResultRangeMax = .mTxtResultRangeMax.ToInt
			
		End With
	End Sub
	
	Friend Sub SetToFrm(ByVal frm As frmSettings)
		
		With frm
			' PrefDifficulty can return -1 here when the values match no preset.
			SetCbo(.cboDifficulty, PrefDifficulty)
			
			.mTxtArgCountMin.FromInt(mintArgCountMin, True)
			.mTxtArgCountMax.FromInt(mintArgCountMax, True)
			
			.mTxtArgRangeAddMin.FromInt(mintArgRangeAddMin, True)
			.mTxtArgRangeAddMax.FromInt(mintArgRangeAddMax, True)
			
			.mTxtArgRangeMultMin.FromInt(mintArgRangeMultMin, True)
			.mTxtArgRangeMultMax.FromInt(mintArgRangeMultMax, True)
			
			.mTxtResultRangeMax.FromInt(mintResultRangeMax, True)
		End With
		
	End Sub
	
	''' <summary>
	''' Writes seven lines in a fixed order. Load reads them back in the same order, so both must
	''' change together.
	''' </summary>
	Friend Sub Save(ByVal vswr As System.IO.StreamWriter)
		
		' One value per line, in the same field order that IsSimilarTo and CopyFrom use.
		vswr.WriteLine(DataStr(mintArgCountMin))
		vswr.WriteLine(DataStr(mintArgCountMax))
		
		vswr.WriteLine(DataStr(mintArgRangeAddMin))
		vswr.WriteLine(DataStr(mintArgRangeAddMax))
		
		vswr.WriteLine(DataStr(mintArgRangeMultMin))
		vswr.WriteLine(DataStr(mintArgRangeMultMax))
		
		vswr.WriteLine(DataStr(mintResultRangeMax))
	End Sub
	
	Friend Sub Load(ByVal vsrd As System.IO.StreamReader, ByVal vintFileVersion As Integer)
		
		' Each ReadLine consumes one line, so after seven reads the reader sits just past this
		' block for whatever data follows.
		mintArgCountMin = DataInt(vsrd.ReadLine, 0)
		mintArgCountMax = DataInt(vsrd.ReadLine, 0)
		
		mintArgRangeAddMin = DataInt(vsrd.ReadLine, 0)
		mintArgRangeAddMax = DataInt(vsrd.ReadLine, 0)
		
		mintArgRangeMultMin = DataInt(vsrd.ReadLine, 0)
		mintArgRangeMultMax = DataInt(vsrd.ReadLine, 0)
		
		mintResultRangeMax = DataInt(vsrd.ReadLine, 0)
	End Sub
	
	''' <summary>
	''' All seven fields must be equal. PrefDifficulty relies on this to tell a preset from custom
	''' values.
	''' </summary>
	Friend Function IsSimilarTo(ByVal vComp As clsSettingsDifficulty) As Boolean
		
		' Stops at the first field that differs. Field order does not affect the result, only how
		' soon a mismatch is found.
		If mintArgCountMin <> vComp.mintArgCountMin Then Return False
		If mintArgCountMax <> vComp.mintArgCountMax Then Return False
		
		If mintArgRangeAddMin <> vComp.mintArgRangeAddMin Then Return False
		If mintArgRangeAddMax <> vComp.mintArgRangeAddMax Then Return False
		
		If mintArgRangeMultMin <> vComp.mintArgRangeMultMin Then Return False
		If mintArgRangeMultMax <> vComp.mintArgRangeMultMax Then Return False
		
		If mintResultRangeMax <> vComp.mintResultRangeMax Then Return False
		
		Return True
	End Function
	
	Friend Sub CopyFrom(ByVal vSource As clsSettingsDifficulty)
		
		mintArgCountMin = vSource.mintArgCountMin
		mintArgCountMax = vSource.mintArgCountMax
		
		mintArgRangeAddMin = vSource.mintArgRangeAddMin
		mintArgRangeAddMax = vSource.mintArgRangeAddMax
		
		mintArgRangeMultMin = vSource.mintArgRangeMultMin
		mintArgRangeMultMax = vSource.mintArgRangeMultMax
		
		mintResultRangeMax = vSource.mintResultRangeMax
		
	End Sub
	
	Friend Sub SetPrefs()
		SetPrefs(mintPREF_DIFFICULTY)
	End Sub
	
	''' <summary>
	''' Out-of-range levels fall back to preset 2 ("mittel"). CopyFrom copies the fields, so later
	''' edits to this object leave the shared preset unchanged.
	''' </summary>
	Friend Sub SetPrefs(ByVal vintDifficulty As Integer)
		
		' For example, -1 or 6 both become 2, while 5 is kept.
		If vintDifficulty < 0 Or vintDifficulty > mintN_PREF Then vintDifficulty = mintPREF_DIFFICULTY
		
		CopyFrom(mPrefs(vintDifficulty))
	End Sub
	
	''' <summary>
	''' Stores the current values as each form field's error value, converted from Integer by
	''' assignment.
	''' </summary>
	Friend Sub SetAsDefault(ByVal frm As frmSettings)
		
		With frm
			.mTxtArgCountMin.msngErrorValue = mintArgCountMin
			.mTxtArgCountMax.msngErrorValue = mintArgCountMax
			
			.mTxtArgRangeAddMin.msngErrorValue = mintArgRangeAddMin
			.mTxtArgRangeAddMax.msngErrorValue = mintArgRangeAddMax
			
			.mTxtArgRangeMultMin.msngErrorValue = mintArgRangeMultMin
			.mTxtArgRangeMultMax.msngErrorValue = mintArgRangeMultMax
			
			.mTxtResultRangeMax.msngErrorValue = mintResultRangeMax
		End With
		
	End Sub
	
	''' <summary>
	''' Returns the first preset with equal values, or -1 for custom values. ToText shows "eigene
	''' Einstellung" for -1.
	''' </summary>
	Friend Function PrefDifficulty() As Integer
		Dim intPrefDifficulty As Integer
		' The return value starts at -1 and changes only on a match. Each preset has a distinct
		' +/- maximum, so at most one can match.
		PrefDifficulty = -1
		For intPrefDifficulty = 0 To mintN_PREF
			If IsSimilarTo(mPrefs(intPrefDifficulty)) Then
				PrefDifficulty = intPrefDifficulty
				Exit For
			End If
		Next intPrefDifficulty
	End Function
	
	Friend Shared Function NameOfPrefDifficulty(ByVal vintPrefDifficulty As Integer) As String
		Select Case vintPrefDifficulty
			Case 0 : Return "kinderleicht" 
			Case 1 : Return "einfach" 
			Case 2 : Return "mittel" 
			Case 3 : Return "schwer" 
			Case 4 : Return "sehr schwer" 
			Case 5 : Return "Einstein-Modus" 
			' Indices with no preset, such as -1, give an empty string.
			Case Else : Return "" 
		End Select
	End Function
	
	Friend Shared Sub FillCbo(ByVal cbo As System.Windows.Forms.ComboBox)
		
		Dim intPrefDifficulty As Integer
		
		' Clearing first keeps repeated calls from duplicating entries. Each item's index then
		' equals its preset index.
		cbo.Items.Clear()
		
		For intPrefDifficulty = 0 To mintN_PREF
			cbo.Items.Add(NameOfPrefDifficulty(intPrefDifficulty))
		Next intPrefDifficulty
		cbo.SelectedIndex = mintPREF_DIFFICULTY
		
	End Sub
	
	Friend Function ToText() As String
		Dim strb As New System.Text.StringBuilder
		Dim intPrefDifficulty As Integer
		
		intPrefDifficulty = PrefDifficulty()
		' A matched preset shows its name; otherwise the text marks the values as custom.
		If intPrefDifficulty >= 0 Then
			strb.Append("Schwierigkeit '" & NameOfPrefDifficulty(intPrefDifficulty) & "': ")
		Else
			strb.Append("Schwierigkeit (eigene Einstellung): ")
		End If
		
		' A range is shown only when the bounds differ. Preset 3 gives "2-3 Werte", preset 2 gives
		' "2 Werte".
		If mintArgCountMax <> mintArgCountMin Then
			strb.Append(CultStr(mintArgCountMin) & "-" & CultStr(mintArgCountMax) & " Werte")
		Else
			strb.Append(CultStr(mintArgCountMin) & " Werte")
		End If
		
		strb.Append(", Zahlen bis " & CultStr(mintResultRangeMax))
		
		strb.Append(" (+/- " & CultStr(mintArgRangeAddMin) & "-" & CultStr(mintArgRangeAddMax))
		strb.Append("; */: " & CultStr(mintArgRangeMultMin) & "-" & CultStr(mintArgRangeMultMax) & ")")
		
		Return strb.ToString
	End Function
	
	''' <summary>
	''' Puts the operand count and the +/- range back in ascending order. For example, min 5 with
	''' max 2 becomes 2 to 5.
	''' </summary>
	Friend Sub EnsureIntegrity()
		
		' Equal bounds are left untouched. Only a strictly larger minimum triggers the swap.
		If mintArgCountMin > mintArgCountMax Then
			SwapInt(mintArgCountMin, mintArgCountMax)
		End If
		
		If mintArgRangeAddMin > mintArgRangeAddMax Then
			SwapInt(mintArgRangeAddMin, mintArgRangeAddMax)
		End If
		
	End Sub
	
End Class
