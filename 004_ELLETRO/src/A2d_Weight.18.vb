' Reads a board serial number stored as packed three-character words, converts between that
' packing and text, and keeps a circular buffer of graph weight samples that can be saved to a
' text file and opened in a graph viewer. It also writes logging parameters to open file numbers.
' Get_Serial_Number fills iCalib_SerialNumber through register reads, and
' Get_SerialNumber_From_Int32_Array turns those words into the label text. Do_iScreen_Shot_Size
' sizes the sample buffer and clears it through Init_Screen_Shot_Buffer. Add_to_Screen_Shot_Buffer
' fills it and calls Save_to_File_Screen_Shot_Buffer when Flag_Stop_RT_Graph is set, with the
' index and counter shared among these routines.
Option Strict Off
Option Explicit On 
Imports System.IO
Partial Public Class A2d_Weight 
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Sentinel placed in every empty buffer slot; the save routine compares the last slot against
	''' it to tell whether writing has wrapped around yet.
	''' </summary>
	Private Const cfInitWgt_for_screenShot As Single = -99999.0F
#Region " Windows Form Designer generated code "
	
#End Region


	''' <summary>
	''' Reads up to four serial words from the card and stops early at a zero word. A non-numeric
	''' reply, or one whose magnitude needs more than 24 bits, is replaced by 6250335, so every
	''' stored word fits in three bytes. The words are then turned into text, text starting with
	''' five underscores raises a warning, and the result is shown on the label.
	''' </summary>
	Private Sub Get_Serial_Number()
		Dim iLoop_ms As Integer, s As String, S_org4Print As Double, Ib As Byte, sRead As String
		Init_SerialNumber_R_Command()
		iLoop_ms = 0
		' s also controls the loop: a read value of 0 marks the end of the serial number.
		s = "1" '1 indicate do not quit
		' Covers indices 0 to 3 only, although five read commands are prepared. CDbl(s) needs s to
		' be numeric, which the replacement value below guarantees.
		Do While (CDbl(s) <> 0) And (iLoop_ms <= 3)
			' Register 1066 + k pairs with command index k, matching the order set by
			' Init_SerialNumber_R_Command.
			Read_LCIC_WIM3(iCalib_SerialNumberR(iLoop_ms), 1066 + iLoop_ms, LBLWork, "0", sRead)
			s = sRead
			If GlobalConsts.IsNumeric2(sRead) Then S_org4Print = sRead Else S_org4Print = 6250335.0
			If (Math.Abs(S_org4Print) > (2 ^ 24 - 1)) Then
				iCalib_SerialNumber(iLoop_ms) = 6250335
			Else
				If GlobalConsts.IsNumeric2(s) Then
					s = S_org4Print
				Else
					s = 6250335
				End If
				iCalib_SerialNumber(iLoop_ms) = s
			End If
			iLoop_ms = iLoop_ms + 1
		Loop
		s = Get_SerialNumber_From_Int32_Array()
		LbLSerialNumberD_Text = s
		Ib = LbLSerialNumberD_Text.Length
		' The length check keeps Substring(0, 5) from throwing on shorter text.
		If Ib > 4 Then
			If LbLSerialNumberD_Text.Substring(0, 5) = "_____" Then
				MessageBox.Show("Card Serial Number is not set.", "Attention!!! for Fabrikam staff!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			End If
		End If
		LbLSerialNumberD.Text = LbLSerialNumberD_Text
		' Get_Calibration_Name runs only when Allow_Find_Board_Using_AppL returns True; that
		' result is also kept in the flag.
		Flag_Only_For_Garlevik_Use = Allow_Find_Board_Using_AppL()
		If Flag_Only_For_Garlevik_Use Then Get_Calibration_Name()
	End Sub

	''' <summary>
	''' Fills iCalib_SerialNumberR in register order, so index k holds the command for register 1066
	''' + k.
	''' </summary>
	Public Sub Init_SerialNumber_R_Command()
		Dim i As Integer
		i = -1
		i = i + 1 : iCalib_SerialNumberR(i) = cR1066_SerialNumber1_3
		i = i + 1 : iCalib_SerialNumberR(i) = cR1067_SerialNumber1_3
		i = i + 1 : iCalib_SerialNumberR(i) = cR1068_SerialNumber1_3
		i = i + 1 : iCalib_SerialNumberR(i) = cR1069_SerialNumber1_3
		i = i + 1 : iCalib_SerialNumberR(i) = cR1070_SerialNumber1_3
	End Sub 

	''' <summary>
	''' Concatenates the text of each stored word in order, and the first zero word ends the serial
	''' number. Example: words 4276803, 4474182, 0 give "ABC" &amp; "DEF" = "ABCDEF".
	''' </summary>
	Private Function Get_SerialNumber_From_Int32_Array() As String
		Dim i As Integer, sResult As String
		sResult = ""
		For i = 0 To 3
			If iCalib_SerialNumber(i) = 0 Then
				Return sResult
			End If
			sResult = sResult & Get_3_Chars_From_Int32(iCalib_SerialNumber(i))
		Next
		Return sResult
	End Function

	''' <summary>
	''' Text is cut to 12 characters and packed three per word; a shorter tail goes into one more
	''' word, and a zero terminator follows the last used word. Example: "ABCDEFGH" gives two full
	''' words, the tail "GH" = 18248 at index 2, and 0 at index 3. Twelve characters put the
	''' terminator at index 4.
	''' </summary>
	Private Sub Get_Int32_Array_From_SerialNumber(ByVal SerialNumber As String)
		Dim i As Integer, iLenSerialNumber As Integer, s As String, iInt32Size As Integer, i3Chars As Integer
		iLenSerialNumber = SerialNumber.Length
		If iLenSerialNumber > 12 Then iLenSerialNumber = 12
		iInt32Size = iLenSerialNumber Mod 3
		i3Chars = iLenSerialNumber \ 3
		For i = 0 To i3Chars - 1
			s = SerialNumber.Substring(3 * i, 3)
			iCalib_SerialNumber(i) = Get_Int32_From_3_Chars(s)
		Next
		i = i3Chars
		If iInt32Size > 0 Then
			s = SerialNumber.Substring(iLenSerialNumber - iInt32Size)
			iCalib_SerialNumber(i) = Get_Int32_From_3_Chars(s)
			' i3Chars + 1 equals i + 1 here, the slot after the tail word.
			iCalib_SerialNumber(i3Chars + 1) = 0
		Else
			iCalib_SerialNumber(i3Chars) = 0
		End If
	End Sub 

	''' <summary>
	''' When the displayed serial number starts with five underscores, txtSerialNumber_Text is set
	''' to a default. LbLSerialNumberD_Text needs at least five characters for the Substring call.
	''' </summary>
	Private Sub Init_Board_For_Seral_number(ByVal FT As Boolean)
		Dim sDefault As String, iLen As Integer
		sDefault = "012345678910"
		If LbLSerialNumberD_Text.Substring(0, 5) = "_____" Then
			iLen = sDefault.Length
			If iLen > 11 Then iLen = 11
			txtSerialNumber_Text = sDefault.Substring(0, iLen)
			txtSerialNumber_Text = "012345678910"
		End If
	End Sub 

	''' <summary>
	''' Takes the low byte and prepends it, so the most significant byte ends up first. A zero low
	''' byte is not shifted out, so later passes see the same zero and add nothing. Whatever remains
	''' after three passes is prepended as one more character. Example: 4276803 (&amp;H414243) gives
	''' "C", then "BC", then "ABC".
	''' </summary>
	Private Function Get_3_Chars_From_Int32(ByVal int_32 As Integer) As String
		Dim i_32 As Integer, ehi As Integer, iac As Integer, Ov As Integer, idl As Integer, sResult As String, ib As Integer
		i_32 = int_32
		ehi = 255 '&hff 
		sResult = ""
		For ib = 0 To 2
			Ov = i_32 And ehi
			If Ov <> 0 Then
				sResult = Chr(Ov) & sResult
				i_32 = i_32 >> 8 '2 ^ 8
			End If
		Next
		If i_32 > 0 Then
			Ov = i_32 And ehi
			sResult = Chr(Ov) & sResult
		End If
		Return sResult
	End Function

	''' <summary>
	''' Packs one to three characters big-endian: each code is added, and the total is shifted left
	''' 8 bits before every character but the last. Example: "AB" gives 65 &lt;&lt; 8 = 16640, plus
	''' 66 = 16706. Empty or longer text gives 0, which the reader treats as the end of the serial
	''' number. Each code must fit the Byte i.
	''' </summary>
	Private Function Get_Int32_From_3_Chars(ByVal s3_Chars As String) As Integer
		Dim ip As Byte, i As Byte, uc As Integer 
		Dim sl As Short
		sl = s3_Chars.Length
		If (sl > 3) OrElse (sl < 1) Then
			Return 0
		End If
		uc = 0
		For ip = 0 To sl - 1
			i = Asc(s3_Chars.Substring(ip, 1))
			uc = uc + i
			If ip < (sl - 1) Then uc = uc << 8
		Next
		Return uc
	End Function

	''' <summary>
	''' Marks every slot empty and restarts writing at slot 0, so a save before wrap-around can tell
	''' filled slots from unfilled ones.
	''' </summary>
	Sub Init_Screen_Shot_Buffer()
		Dim i As Integer
		For i = 0 To iScreen_Shot_Size - 1
			fScreen_Shot_Buffer(i) = cfInitWgt_for_screenShot
		Next
		iScreen_Shot_index = 0
		iScreen_Shot_Counter = 0 'when Counter = 1, it means that the buffer contains a single number.
	End Sub

	''' <summary>
	''' Stores the sample at the current index before any save, so at save time the index points at
	''' the newest sample. The index then advances circularly over iScreen_Shot_Size slots. The
	''' tooltip is cleared on the first sample and set when the counter reaches 10.
	''' </summary>
	Sub Add_to_Screen_Shot_Buffer(ByVal fWght As Single)
		Dim sToolTipRTGraph As String = "CATCH and WATCH: Click to catch and watch the current graph."
		fScreen_Shot_Buffer(iScreen_Shot_index) = fWght
		If Flag_Stop_RT_Graph Then
			Save_to_File_Screen_Shot_Buffer()
			Flag_Stop_RT_Graph = False
		End If
		If iScreen_Shot_Counter = 10 Then
			CurGraph.ToolTipRT_Graph.SetToolTip(CurGraph.OscGraph, sToolTipRTGraph)
			CurGraph.Refresh()
		Else
			If iScreen_Shot_Counter = 0 Then
				CurGraph.ToolTipRT_Graph.SetToolTip(CurGraph.OscGraph, "")
				CurGraph.Refresh()
			End If
		End If
		' The counter is never reset here, so both tooltip branches fire only once after each
		' buffer initialisation.
		iScreen_Shot_Counter = iScreen_Shot_Counter + 1
		iScreen_Shot_index = iScreen_Shot_index + 1
		If iScreen_Shot_index >= iScreen_Shot_Size Then
			iScreen_Shot_index = 0
		End If
	End Sub

	''' <summary>
	''' Writes the buffered samples oldest first, numbered from 0, between a caption and a footer.
	''' With at least ten samples it then launches the viewer, passing the file name after a "$".
	''' </summary>
	Sub Save_to_File_Screen_Shot_Buffer()
		Dim sFileName As String = "ScreenShotBufferFN.txt", iFnum As Integer
		Dim EndDateTime As DateTime, Contin_ms As Single, StartDateTime As DateTime
		Dim sStartDateTime As String, sEndDateTime As String
		Dim fTempCurrentTime As Single, iTotalReadings As Integer, fEffective_Sampling_rate As Single
		Dim i As Integer, iTempTime As Integer, iTempCurrentTime As Integer, Unit_ As String
		Dim si As String, siFNum As String
		iFnum = FreeFile() ' Get unused file number.
		FileOpen(iFnum, sFileName, OpenMode.Output) ' Create file name.
		Try
		EndDateTime = Date.Now
		' The span comes from the graph time boxes in seconds, converted to ms; if max is not
		' above min, max alone is used. Example: min 2, max 5 gives 3000 ms, so the start time is
		' 3000 ms before now.
		If CDbl(CurGraph.TxtMaxTime.Text) > CDbl(CurGraph.TxtMinTime.Text) Then
			Contin_ms = (CurGraph.TxtMaxTime.Text - CurGraph.TxtMinTime.Text) * 1000
		Else
			Contin_ms = CurGraph.TxtMaxTime.Text * 1000
		End If
		StartDateTime = EndDateTime.AddMilliseconds(-Contin_ms)
		sEndDateTime = csEnd_Date_Time & GlobalConsts.Get_Date_Time_string(EndDateTime)
		sStartDateTime = csStart_Date_Time & GlobalConsts.Get_Date_Time_string(StartDateTime)
		s_orgWgtIN = "m_strMinWgtIN:,0"
		s_orgWgtOUT = "m_strMinWgtOUT:, 100"
		s_orgDiffer = "Reserve:,"
		s_orgUsersNote = "User’s MONITOR notes: " & txtUsersNote.Text

		s_orgFilter1 = "Filter1:, " & LbLFilter1D.Text
		s_orgDecimator = "Decimator:, " & LbLDecimatorD.Text
		s_orgFilter2 = "Filter2:, " & LbLFilter2D.Text
		s_orgNumberOfReadings = "Resolution_factor: 0.01"
		si = "Resolution_factor: " & fCurResolution
		Unit_ = "Unit: " & Cbx_Unit.Text
		PrintCaption_4_Graph_file(iFnum, sStartDateTime, sEndDateTime, si, Unit_)
		iTotalReadings = 0
		' An untouched last slot means no wrap-around yet, so slots 0 through the current index,
		' the newest sample, are written.
		If fScreen_Shot_Buffer(iScreen_Shot_Size - 1) = cfInitWgt_for_screenShot Then
			For i = 0 To iScreen_Shot_index
				PrintLine(iFnum, iTotalReadings & " " & fScreen_Shot_Buffer(i))
				iTotalReadings = iTotalReadings + 1
			Next
		Else
			' After wrap-around the oldest sample sits just after the current index, so that tail
			' is written first. Example: size 5, index 1 writes slots 2, 3, 4, 0, 1.
			If iScreen_Shot_index < (iScreen_Shot_Size - 1) Then
				For i = iScreen_Shot_index + 1 To iScreen_Shot_Size - 1
					PrintLine(iFnum, iTotalReadings & " " & fScreen_Shot_Buffer(i))
					iTotalReadings = iTotalReadings + 1
				Next
				For i = 0 To iScreen_Shot_index
					PrintLine(iFnum, iTotalReadings & " " & fScreen_Shot_Buffer(i))
					iTotalReadings = iTotalReadings + 1
				Next
			Else
				' When the index is the last slot, slots 0 to it are already in time order.
				For i = 0 To iScreen_Shot_index
					PrintLine(iFnum, iTotalReadings & " " & fScreen_Shot_Buffer(i))
					iTotalReadings = iTotalReadings + 1
				Next
			End If
		End If
		' iTotalReadings is at least 1 here, because each branch writes slot 0.
		fEffective_Sampling_rate = Contin_ms / iTotalReadings
		Print_Foot_4_Graph_file(iFnum, StartDateTime, Contin_ms, iTotalReadings, Cbx_Unit.Text)

		Dim array1(0) As System.Int32
		array1(0) = iFnum
		FileClose(array1)
		Finally
			FileClose(iFnum)
		End Try
		' Fewer than ten readings leave the file written but open no viewer.
		If iTotalReadings < 10 Then
		Else
			HistoryGraphEXE_path = ApplicationFolder & csHistoryGraphEXE
			If File.Exists(HistoryGraphEXE_path) Then
				HistoryGraphEXE_path_file = HistoryGraphEXE_path & "$" & sFileName
				Shell(HistoryGraphEXE_path_file, AppWinStyle.NormalFocus)
				LbLErrorMessage.Visible = True
			Else
				MessageBox.Show("File: " & HistoryGraphEXE_path & " not found", "Attention!!!")
			End If
		End If
	End Sub

	''' <summary>
	''' Writes the footer: a "-1, -1" end marker, start time, user note, ms per sample, card
	''' version, port, fixed summary lines, sample count and span. It then closes the file number.
	''' Example: 3000 ms over 600 readings prints 5.000.
	''' </summary>
	Sub Print_Foot_4_Graph_file(ByVal iFnum2 As Integer, ByVal StartDateTimeDL As DateTime, ByVal fContinuation_ms As Single, ByVal iTotalReadings As Integer, ByVal Unit_ As String)
		Dim su As Short, sReadings2 As String, sEffectiveRate As Single, sVersion As String, sUnit As String, i As Integer, iFileNums(0) As Integer
		PrintLine(iFnum2, "-1, -1")
		PrintLine(iFnum2, "StartDateTime:" & GlobalConsts.Get_Date_Time_string(StartDateTimeDL))
		PrintLine(iFnum2, " " & txtUsersNote.Text)
		' A zero count would divide by zero, so the rate falls back to 1.
		If iTotalReadings > 0 Then
			sEffectiveRate = fContinuation_ms / iTotalReadings
			sReadings2 = sEffectiveRate.ToString("0.000") 
		Else
			sReadings2 = 1
		End If
		PrintLine(iFnum2, "Effective Rate: " & sReadings2 & " (ms)")
		' sCard_version needs at least 14 characters unless it starts with "w".
		If sCard_version.Substring(0, 1) <> "w" Then sVersion = sCard_version.Substring(0, 14) Else sVersion = ""
		' Pads to seven columns from the combo text length. That text must not exceed seven
		' characters, since New String rejects a negative count.
		sUnit = Unit_ & New String(" "c, 7 - Cbx_Unit.Text.Length)

		PrintLine(iFnum2, "Scanned: ")
		PrintLine(iFnum2, "Versions: Monitor-V2.28/Card: " & sVersion)
		PrintLine(iFnum2, "Port: " & LbLShortPortName.Text)
		PrintLine(iFnum2, "  36   49 0.0002 " & sUnit & "0.234   4.321")
		PrintLine(iFnum2, "Average Minimum Maximum Delta1 Delta2 Cnt1 Cnt2")
		PrintLine(iFnum2, " 1107  801  1398 -306  291  1  1")

		PrintLine(iFnum2, "Samples: " & iTotalReadings)
		PrintLine(iFnum2, "Time, ms :, " & fContinuation_ms.ToString("0.000"))
		su = 2
		PrintLine(iFnum2, "Reading1_ms2:," & su)
		PrintLine(iFnum2, "Fabrikam")
		iFileNums(0) = iFnum2
		FileClose(iFileNums)
	End Sub
	
	''' <summary>
	''' Gives the buffer one slot per pixel of graph width and clears it. ReDim with upper bound
	''' iScreen_Shot_Size leaves one extra element that the index never reaches.
	''' </summary>
	Public Sub Do_iScreen_Shot_Size()
		If Not CurGraph Is Nothing Then
			iScreen_Shot_Size = CurGraph.OscGraph.Width
			ReDim Preserve fScreen_Shot_Buffer(iScreen_Shot_Size)
			Init_Screen_Shot_Buffer()
		
		End If
	End Sub

	''' <summary>
	''' Values 1, 2 and 3 each reveal one item and leave the others unchanged; any other value hides
	''' all three and resets the flag to 0.
	''' </summary>
	Public Sub Show_Details4Garlevik()
		Select Case iFlag_Show_Details4Garlevik
			Case 2
				LbLSerialNumberD.Visible = True
			Case 1
				LbLStability.Visible = True
			Case 3
				GrLoopTime.Visible = True
			Case Else
				LbLStability.Visible = False
				LbLSerialNumberD.Visible = False
				GrLoopTime.Visible = False
				iFlag_Show_Details4Garlevik = 0
		End Select
	End Sub

	''' <summary>
	''' Writes the graph and log settings as "Key: value" lines to an already open file number, with
	''' weights formatted by SetWgt_with_Resolution_Format.
	''' </summary>
	Public Sub PrintLine_LogParam(ByVal iFL As Integer)
		PrintLine(iFL, "Weight_Limits_Text")
		PrintLine(iFL, "Max: " & SetWgt_with_Resolution_Format(TxtGraphMaxWgt_Text))
		PrintLine(iFL, "Min: " & SetWgt_with_Resolution_Format(TxtGraphMinWgt_Text))
		PrintLine(iFL, "SumplingRate_sec: " & TxtSamplingRate_sec_Text)
		PrintLine(iFL, "LogMax: " & SetWgt_with_Resolution_Format(TxtLog_MaxWgt_Text))
		PrintLine(iFL, "LogMin: " & SetWgt_with_Resolution_Format(TxtLog_MinWgt_Text))
		PrintLine(iFL, "Range: " & iSelectedRange)
		PrintLine(iFL, "Log_Also_Temperature: " & sLog_Also_Temperature)
		PrintLine(iFL, "TemperatureSampFactor: " & sTemperatureSumpFactor2)
		PrintLine(iFL, "GraphHeight4Win7: " & sGraphHeight4Win7)
	End Sub

	''' <summary>
	''' Range 1 prints Inside, other values below 3 print Outside, and 3 or more prints No.
	''' Temperature lines appear only when sLog_Also_Temperature is nonzero, and it must convert to
	''' a number.
	''' </summary>
	Public Sub PrintLine_LogParam_For_log_File(ByVal iFL As Integer)
		PrintLine(iFL, "Max Graph: " & SetWgt_with_Resolution_Format(TxtGraphMaxWgt_Text))
		PrintLine(iFL, "Min Graph: " & SetWgt_with_Resolution_Format(TxtGraphMinWgt_Text))
		PrintLine(iFL, "Weight Sampling Rate (Sec.): " & TxtSamplingRate_sec_Text)
		If iSelectedRange < 3 Then
			If iSelectedRange = 1 Then
				PrintLine(iFL, "Mark Data: Inside")
			Else
				PrintLine(iFL, "Mark Data: Outside")
			End If
			PrintLine(iFL, "Max Mark Data: " & SetWgt_with_Resolution_Format(TxtLog_MaxWgt_Text))
			PrintLine(iFL, "Min Mark Data: " & SetWgt_with_Resolution_Format(TxtLog_MinWgt_Text))
		Else
			PrintLine(iFL, "MarkData: No")
		End If
		If CDbl(sLog_Also_Temperature) = 0 Then
			PrintLine(iFL, "Log Also Temperature: No")
		Else
			PrintLine(iFL, "Log Also Temperature: Yes")
			PrintLine(iFL, "Temperature Sampling Rate Factor: " & sTemperatureSumpFactor2)
			PrintLine(iFL, "sGraphHeight4Win7: " & sGraphHeight4Win7)
		End If
	End Sub

	''' <summary>
	''' Converts the text to Single and formats it with Resolution_Format; text that cannot convert
	''' raises InvalidCastException.
	''' </summary>
	Public Function SetWgt_with_Resolution_Format(ByVal sWgt As String) As String
		Return CSng(sWgt).ToString(Resolution_Format)
	End Function

End Class
