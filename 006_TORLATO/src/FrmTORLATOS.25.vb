' Restores groups of controller parameters to their defaults and handles several settings-form
' events. Each default routine sends fixed or load-scaled values to the board one "W" command at a
' time through Write_LCIC_WIM4. Each command is built as a parameter number, a carriage return,
' the value and a carriage return. The mode routines (WIM, FILL, CAW, CHW) first run the shared
' communication, auto-zero, setpoint, analog-output and internal-parameter routines, then write
' their own values, and WIM and FILL end with a read-back call. Read_LCIC_WIM3 polls the board for
' one reading, Get_Serial_Number uses it to gather serial words into ParamLockPW, and
' Show_Password_Form opens the unlock dialog.
Imports System.Drawing
Imports TORLATO.GlobalConsts

Partial Public Class FrmTORLATOS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes fixed defaults to the internal parameter block, each with LBLWork and a "0" format.
    ''' sResponse is never inspected, so every write is attempted in order whatever the board
    ''' replies.
    ''' </summary>
    Public Sub Save_Default_Internal_Parameters()

        Dim sResponse As String
        Dim sResponse1 As String
        Dim Delta As String = "0"
        Dim myMask As Integer = 12 * 65536
        Delta = myMask.ToString
        sResponse1 = "W299" _
                & vbCr & "0" & vbCr
        ' Each call sends the command text in sResponse1, for example "W299", a carriage return,
        ' "0" and a carriage return.
        Write_LCIC_WIM4(sResponse1, LBLWork, "0", sResponse)
        sResponse1 = "W298" _
                & vbCr & "0" & vbCr
        Write_LCIC_WIM4(sResponse1, LBLWork, "0", sResponse)
        sResponse1 = "W297" _
                & vbCr & "1" & vbCr
        Write_LCIC_WIM4(sResponse1, LBLWork, "0", sResponse)
        sResponse1 = "W302" _
                & vbCr & "0" & vbCr
        Write_LCIC_WIM4(sResponse1, LBLWork, "0", sResponse)
        sResponse1 = "W303" _
                & vbCr & "500" & vbCr
        Write_LCIC_WIM4(sResponse1, LBLWork, "0", sResponse)
        sResponse1 = "W304" _
                & vbCr & "0" & vbCr
        Write_LCIC_WIM4(sResponse1, LBLWork, "0", sResponse)
        sResponse1 = "W305" _
                & vbCr & "0" & vbCr
        Write_LCIC_WIM4(sResponse1, LBLWork, "0", sResponse)

        sResponse1 = "W306" _
                & vbCr & "0" & vbCr
        Write_LCIC_WIM4(sResponse1, LBLWork, "0", sResponse)
        sResponse1 = "W307" _
                & vbCr & "0" & vbCr
        Write_LCIC_WIM4(sResponse1, LBLWork, "0", sResponse)
        ' clear Disable turn-on
        sResponse1 = "W308" _
                & vbCr & "0" & vbCr
        Write_LCIC_WIM4(sResponse1, LBLWork, "0", sResponse)
        sResponse1 = "W310" _
                & vbCr & "0" & vbCr
        Write_LCIC_WIM4(sResponse1, LBLWork, "0", sResponse)
        sResponse1 = "W312" _
                & vbCr & "0" & vbCr
        Write_LCIC_WIM4(sResponse1, LBLWork, "0", sResponse)
        sResponse1 = "W314" _
                & vbCr & "0" & vbCr
        Write_LCIC_WIM4(sResponse1, LBLWork, "0", sResponse)
        sResponse1 = "W317" _
                & vbCr & "0" & vbCr
        Write_LCIC_WIM4(sResponse1, LBLWork, "0", sResponse)
        '*******************W322-Input3 X_Port( limit stop)
        bReadAfterSave_Flag(cA_Input3xStatus) = 1
        ' The input status flag above is raised before this write, so the value is marked for
        ' reading back once the save completes.
        sResponse1 = "W322" _
                & vbCr & "170" & vbCr
        Write_LCIC_WIM4(sResponse1, LBLWork, "0", sResponse)
        '*******************W323-Input4 X_Port( limit stop)
        bReadAfterSave_Flag(322) = 1
        sResponse1 = "W323" _
                & vbCr & "20" & vbCr
        Write_LCIC_WIM4(sResponse1, LBLWork, "0", sResponse)
        bReadAfterSave_Flag(323) = 1

        sResponse1 = "W327" _
        & vbCr & "0" & vbCr
        Write_LCIC_WIM4(sResponse1, LBLWork, "0", sResponse)
        sResponse1 = "W328" _
                & vbCr & "0" & vbCr
        Write_LCIC_WIM4(sResponse1, LBLWork, "0", sResponse)
        sResponse1 = "W329" _
                & vbCr & "0" & vbCr
        Write_LCIC_WIM4(sResponse1, LBLWork, "0", sResponse)
        ' These read-after-save flags, and the input flags above, are set before Read_More_Params
        ' runs, so they are already in place when that read happens. W130 is written only after
        ' that read.
        bReadAfterSave_Flag(cA_AllowByMZ_ChangeAZLimits) = 1
        bReadAfterSave_Flag(cA_AllowChangeAZ_Limits) = 1
        Read_More_Params()
        ' system input
        sResponse1 = "W130" _
               & vbCr & "0" & vbCr
        Write_LCIC_WIM4(sResponse1, LBLWork, "0", sResponse)

    End Sub

    ''' <summary>
    ''' Communication defaults: four fixed writes, W301, W311, W115 and W321. FILL, CAW and CHW call
    ''' this first. WIM calls it right after its filter reset.
    ''' </summary>
    Public Sub Save_Default_Communication_Parameters()
        Dim sResponse As String
        Dim sResponse1 As String
        Dim Delta As String = "0"

        sResponse1 = "W301" _
                & vbCr & "0" & vbCr
        Write_LCIC_WIM4(sResponse1, LBLWork, "0", sResponse)
        sResponse1 = "W311" _
         & vbCr & "1111" & vbCr
        Write_LCIC_WIM4(sResponse1, LBLWork, "0", sResponse)
        sResponse1 = "W115" _
                & vbCr & "115200" & vbCr
        Write_LCIC_WIM4(sResponse1, LBLWork, "0", sResponse)

        sResponse1 = "W321" _
              & vbCr & "100" & vbCr
        Write_LCIC_WIM4(sResponse1, LBLWork, "0", sResponse)
    End Sub
    ''' <summary>
    ''' WIM defaults. The filter flags are reset first, then the shared blocks run, then the
    ''' WIM-specific writes. The cW2_ constants are passed as complete command strings that already
    ''' carry their value. The routine ends with the CFT and simulation-dot defaults, shows the
    ''' timeout box and calls Read_New_Wim_Parameters, so that read follows every write above.
    ''' </summary>
    Public Sub Save_Default_WIM_Parameters()

        ' to reset the flags responsible for parameter parentheses values
        SaveDefualtWimFiltersParameters()

        ' communication parameters
        Save_Default_Communication_Parameters()
        Save_Default_AUTO_ZERO_Parameters()
        Save_Default_Setpoints_Parameters()
        Save_Default_Analog_Output_Parameters()
        Save_Default_Internal_Parameters()

        ' WIM
        Dim sResponse As String
        Dim sResponse1 As String = "0" & vbCr
        ' cW_CowmodeStartsByReSet is joined with "0" & vbCr here, so it acts as a command prefix
        ' that needs a value appended. The cW2_ constants below are sent as they stand.
        Write_LCIC_WIM4(cW_CowmodeStartsByReSet & sResponse1, LBLWork, "0", sResponse)
        ' Activate Buttons On Screen
        Write_LCIC_WIM4("W1041" & vbCr & "0" & vbCr, LBLWork, "0", sResponse)
        ' Timeouts
        Write_LCIC_WIM4(cW2_Start_WgtAuto_Timeout_ms, LBLWork, "0", sResponse)
        Write_LCIC_WIM4(cW2_Start_WgtAuto_Timeout_ms, LBLWork, "0", sResponse)
        Write_LCIC_WIM4(cW2_End_WgtAuto_Timeout_ms, LBLWork, "0", sResponse)
        Write_LCIC_WIM4(cW2_Start_WgtThre_Timeout_ms, LBLWork, "0", sResponse)
        Write_LCIC_WIM4(cW2_Threshold_TimeoutLo_ms, LBLWork, "0", sResponse)
        Write_LCIC_WIM4(cW2_Threshold_TimeoutUp_ms, LBLWork, "0", sResponse)
        Write_LCIC_WIM4(cW2_Threshold_TimeoutLoUp_ms, LBLWork, "0", sResponse)

        ' Interval
        Write_LCIC_WIM4(cW2_Interval_perc, LBLWork, "0", sResponse)

        ' StartInterval
        Write_LCIC_WIM4(cW2_StartInterval_perc, LBLWork, "0", sResponse)


        ' AccumulatedDelta
        Write_LCIC_WIM4(cW2_AccumulatedDelta, LBLWork, "0", sResponse)

        ' ExpectedSpeed
        Write_LCIC_WIM4(cW2_ExpectedSpeed, LBLWork, "0", sResponse)

        Write_LCIC_WIM4(cW2_CowmodeStartsByReSet, LBLWork, "0", sResponse)

        Write_LCIC_WIM4(cW2_WIM_WITH_PC_N, LBLWork, "0", sResponse)
        ' Parameter40
        Write_LCIC_WIM4(cW2_WIM_PARAM40_N, LBLWork, "0", sResponse)
        ' Threshold
        Dim siThreshold As String
        ' The threshold is cMinSamplingRate times gfCurResolution, formatted with
        ' gsCurResolutionFormat, and the same format is passed to the write. For example, a
        ' product of 2.5 with format "0.0" is sent as "2.5".
        siThreshold = (cMinSamplingRate * gfCurResolution).ToString(gsCurResolutionFormat)
        Write_LCIC_WIM4(cW2_WIM_THRESHOLD_N & siThreshold & vbCr, _
             LBLWork, gsCurResolutionFormat, sResponse)

        ' scales width
        Write_LCIC_WIM4(cW2_WIM_SCALE_WIDTH_N, LBLWork, "0.000", sResponse)
        ' Max Speed
        Write_LCIC_WIM4(cW2_WIM_MAX_SPEED_N, LBLWork, "0.0", sResponse)

        ' speed corrrection factor
        Write_LCIC_WIM4(cW2_SPEED_CORRECTION_FACTOR_N, LBLWork, "0.00", sResponse)
        ' speed format
        Write_LCIC_WIM4(cW2_SPEED_FORMAT_N, LBLWork, "0.00", sResponse)
        ' center shift
        Dim fCS As Single = 0.5 * fMaximumLoad
        ' The center shift is half of fMaximumLoad. It is joined with & rather than formatted, so
        ' it takes the default Single-to-String conversion; with fMaximumLoad 3000 the text sent
        ' is "1500". cA_MaxZeroShift is then flagged for reading back.
        Write_LCIC_WIM4("W330" & vbCr & _
        fCS & vbCr, LBLWork, gsCurResolutionFormat, sResponse)
        bReadAfterSave_Flag(cA_MaxZeroShift) = 1
        ' axle report level
        Write_LCIC_WIM4(cW2_AXLE_REPORT_LEVEL_N, LBLWork, "0.0", sResponse)

        ' get cft parameters
        Save_Default_CFT_Parameters()
        Save_Default_SimDotsTable_Parameters()

        'Timeout
        txtWim_Timeout.Visible = True
        ' The read-back runs last, after every WIM write and the CFT and simulation-dot saves.
        Read_New_Wim_Parameters()
    End Sub
    ''' <summary>
    ''' Analog-output defaults: five fixed writes. W1053 and W1055 both receive 2.5, and the format
    ''' argument differs from call to call.
    ''' </summary>
    Public Sub Save_Default_Analog_Output_Parameters()
        Dim sResponse As String

        ' AO minimum voltage
        Write_LCIC_WIM4("W1053" & vbCr & "2.5" & vbCr, LBLWork, "0.000", sResponse)
        ' AO maximum voltage
        Write_LCIC_WIM4("W1055" & vbCr & "2.5" & vbCr, LBLWork, gsCurResolutionFormat, sResponse)

        ' AO source Weight/Flow rate
        Write_LCIC_WIM4("W1054" & vbCr & "0" & vbCr, LBLWork, gsCurResolutionFormat, sResponse)

        ' AO fault control
        Write_LCIC_WIM4("W1057" & vbCr & "1" & vbCr, LBLWork, "0.000", sResponse)

        ' AO fault value
        Write_LCIC_WIM4("W1059" & vbCr & "1" & vbCr, LBLWork, "0", sResponse)

    End Sub

    ''' <summary>
    ''' FILL defaults. The shared blocks run first, then the fill-specific writes. Load-scaled
    ''' values are a fraction of fMaximumLoad, formatted with gsCurResolutionFormat and followed by
    ''' a carriage return. Read_FILL_OUTPUT4_Parameters runs once all writes are done.
    ''' </summary>
    Public Sub Save_Default_FILL_Parameters()
        Dim sDelta, Delta As String
        ' communication parameters
        Save_Default_Communication_Parameters()
        ' Auto-Zero
        Save_Default_AUTO_ZERO_Parameters()
        ' Setpoints
        Save_Default_Setpoints_Parameters()
        ' Analog output
        Save_Default_Analog_Output_Parameters()
        ' internal parameters
        Save_Default_Internal_Parameters()
        ' WIM
        Dim sResponse As String
        ' Activate Buttons On Screen
        Write_LCIC_WIM4(cW2_CowmodeStartsByReSet, LBLWork, "0", sResponse)
        ' Parameter040
        Write_LCIC_WIM4(cW2_WIM_PARAM40_N, LBLWork, "0", sResponse)
        ' Clear filters
        Write_LCIC_WIM4("W1081" & vbCr & "1" & vbCr, LBLWork, "0", sResponse)
        'Error up
        Delta = (0.02 * fMaximumLoad).ToString(gsCurResolutionFormat)
        ' Worked numbers with fMaximumLoad 1000 and format "0": W1101 receives "20", W1102 "35",
        ' W1103 "30", and further down W1086 "5" and W1085 "3".
        sDelta = Delta & vbCr
        Write_LCIC_WIM4("W1101" & vbCr & sDelta, LBLWork, gsCurResolutionFormat, sResponse)

        'Error low
        Delta = (0.035 * fMaximumLoad).ToString(gsCurResolutionFormat)
        sDelta = Delta & vbCr
        Write_LCIC_WIM4("W1102" & vbCr & sDelta, LBLWork, gsCurResolutionFormat, sResponse)

        'Filter cutoff
        Delta = (0.03 * fMaximumLoad).ToString(gsCurResolutionFormat)
        sDelta = Delta & vbCr
        Write_LCIC_WIM4("W1103" & vbCr & sDelta, LBLWork, gsCurResolutionFormat, sResponse)

        'Filter who at
        sDelta = "1" & vbCr
        ' From here on most values are fixed text. sDelta is reassigned before each write, so no
        ' value carries over between commands.
        Write_LCIC_WIM4("W1096" & vbCr & sDelta, LBLWork, "0", sResponse)

        ' Boxcar averaging
        sDelta = "10" & vbCr
        Write_LCIC_WIM4("W1091" & vbCr & sDelta, LBLWork, "0", sResponse)

        'delay line
        sDelta = "10" & vbCr
        Write_LCIC_WIM4("W1087" & vbCr & sDelta, LBLWork, "0.000", sResponse)

        ' Lock inputs on TA
        sDelta = "1" & vbCr
        Write_LCIC_WIM4("W1083" & vbCr & sDelta, LBLWork, "0", sResponse)

        ' Firmware Debug level
        sDelta = "1" & vbCr
        Write_LCIC_WIM4("W1117" & vbCr & sDelta, LBLWork, "0", sResponse)

        'filters control
        sDelta = "3" & vbCr
        Write_LCIC_WIM4("W1088" & vbCr & sDelta, LBLWork, "0", sResponse)

        'Vehicle in motion
        sDelta = "0" & vbCr
        Write_LCIC_WIM4("W1084" & vbCr & sDelta, LBLWork, "0", sResponse)
        'VEL
        Delta = (0.005 * fMaximumLoad).ToString(gsCurResolutionFormat)
        sDelta = Delta & vbCr
        Write_LCIC_WIM4("W1086" & vbCr & sDelta, LBLWork, gsCurResolutionFormat, sResponse)

        'MIN
        Delta = (0.003 * fMaximumLoad).ToString(gsCurResolutionFormat)
        sDelta = Delta & vbCr
        Write_LCIC_WIM4("W1085" & vbCr & sDelta, LBLWork, gsCurResolutionFormat, sResponse)

        'Filter speed
        sDelta = "3" & vbCr
        Write_LCIC_WIM4("W1094" & vbCr & sDelta, LBLWork, "0", sResponse)

        'Filter speed format
        sDelta = "10" & vbCr
        Write_LCIC_WIM4("W1097" & vbCr & sDelta, LBLWork, "0.00", sResponse)

        'Filter speed Max
        sDelta = "5" & vbCr
        Write_LCIC_WIM4("W1098" & vbCr & sDelta, LBLWork, "0.00", sResponse)

        'Filter speed presets
        sDelta = "500" & vbCr
        Write_LCIC_WIM4("W1099" & vbCr & sDelta, LBLWork, "0", sResponse)

        'Filter speed stalled
        sDelta = "1500" & vbCr
        Write_LCIC_WIM4("W1100" & vbCr & sDelta, LBLWork, "0", sResponse)

        ' Filter speed Used
        sDelta = "0" & vbCr
        Write_LCIC_WIM4("W1095" & vbCr & sDelta, LBLWork, "0", sResponse)

        'Filter transmission Control & Value
        sDelta = "1" & vbCr
        Write_LCIC_WIM4("W1082" & vbCr & sDelta, LBLWork, "0", sResponse)

        sDelta = "0" & vbCr
        Write_LCIC_WIM4("W1080" & vbCr & sDelta, LBLWork, "0", sResponse)

        ' disable turn-on by reset
        sDelta = "0" & vbCr
        ' W309 is set to 0 here in addition to the W308 clear done by the internal block.
        Write_LCIC_WIM4("W309" & vbCr & sDelta, LBLWork, "0", sResponse)

        'Timeout
        sDelta = "3000" & vbCr
        Write_LCIC_WIM4("W1116" & vbCr & sDelta, LBLWork, "0", sResponse)

        ' Called only after every fill write, so it reads the values just stored.
        Read_FILL_OUTPUT4_Parameters()

    End Sub

    ''' <summary>
    ''' CAW defaults. The same five shared blocks run first, then the serial number is written only
    ''' when Set_Serial_Number() returns True, then the CAW values follow. W314 is written again
    ''' with 0 after the internal block has already set it. No read-back call follows.
    ''' </summary>
    Public Sub Save_Default_CAW_Parameters()
        Dim sDelta, Delta As String
        Dim sResponse As String
        Dim sResponse1 As String
        ' communication parameters
        Save_Default_Communication_Parameters()
        ' Auto-Zero
        Save_Default_AUTO_ZERO_Parameters()
        ' Setpoints
        Save_Default_Setpoints_Parameters()
        ' Analog output
        Save_Default_Analog_Output_Parameters()
        ' internal parameters
        Save_Default_Internal_Parameters()
        ' serial number
        If GlobalConsts.Set_Serial_Number() Then
            ' A fixed serial value is written under W555, reached only through the
            ' Set_Serial_Number() check above.
            sResponse1 = "130658" & vbCr
            Write_LCIC_WIM4("W555" & vbCr & sResponse1, LBLWork, "0", sResponse)
        End If


        ' WIM
        sDelta = "80" & vbCr
        Write_LCIC_WIM4("W802" & vbCr & sDelta, LBLWork, "0", sResponse)

        sDelta = "0" & vbCr
        Write_LCIC_WIM4("W314" & vbCr & sDelta, LBLWork, "0", sResponse)

        sDelta = "300" & vbCr
        Write_LCIC_WIM4("W833" & vbCr & sDelta, _
                               LBLWork, "0", sResponse)
        sDelta = "80" & vbCr
        Write_LCIC_WIM4("W834" & vbCr & sDelta, _
         LBLWork, "0", sResponse)

        sDelta = "0" & vbCr
        Write_LCIC_WIM4("W832" & vbCr & sDelta, _
         LBLWork, "0", sResponse)

        sDelta = "20" & vbCr
        Write_LCIC_WIM4("W806" & vbCr & sDelta, _
                LBLWork, "0", sResponse)

        sDelta = "600" & vbCr
        Write_LCIC_WIM4("W807" & vbCr & sDelta, _
                LBLWork, "0", sResponse)

        sDelta = "0" & vbCr
        Write_LCIC_WIM4("W809" & vbCr & sDelta, LBLWork, "0", sResponse)


        sDelta = "80" & vbCr
        Write_LCIC_WIM4("W835" & vbCr & sDelta, _
         LBLWork, "0", sResponse)

        sDelta = "0" & vbCr
        Write_LCIC_WIM4("W847" & vbCr & sDelta, _
                       LBLWork, "0", sResponse)

        sDelta = "80000" & vbCr
        Write_LCIC_WIM4("W824" & vbCr & sDelta, _
                LBLWork, "0", sResponse)

        ' tamper proof
        Delta = (0.01 * fMaximumLoad).ToString(gsCurResolutionFormat)
        ' Load-scaled CAW values with fMaximumLoad 2000 and format "0": W811 receives "20", W812
        ' the full load "2000", W836 "80" and W838 "100".
        sDelta = Delta & vbCr
        Write_LCIC_WIM4("W811" & vbCr & sDelta, _
         LBLWork, gsCurResolutionFormat, sResponse)

        'CAW_FILE_GROSS_MULTIPLIER_N
        Delta = fMaximumLoad.ToString(gsCurResolutionFormat)
        sDelta = Delta & vbCr
        Write_LCIC_WIM4("W812" & vbCr & sDelta, _
                            LBLWork, gsCurResolutionFormat, sResponse)

        'CAW_CLASS_TIEBREAKER_WEIGHT_N
        Delta = (0.04 * fMaximumLoad).ToString(gsCurResolutionFormat)
        sDelta = Delta & vbCr
        Write_LCIC_WIM4("W836" & vbCr & sDelta, _
                        LBLWork, gsCurResolutionFormat, sResponse)
        'CAW_WEIGHT_TIEBREAKER_RANGE_N
        Delta = (0.05 * fMaximumLoad).ToString(gsCurResolutionFormat)
        sDelta = Delta & vbCr
        Write_LCIC_WIM4("W838" & vbCr & sDelta, _
                        LBLWork, gsCurResolutionFormat, sResponse)
        ' TimeCycle
        sDelta = "1000" & vbCr
        Write_LCIC_WIM4("W841" & vbCr & sDelta, _
                LBLWork, "0", sResponse)

        sDelta = "1000" & vbCr
        Write_LCIC_WIM4("W842" & vbCr & sDelta, _
                LBLWork, "0", sResponse)


        sDelta = "1000" & vbCr
        Write_LCIC_WIM4("W840" & vbCr & sDelta, _
                LBLWork, "0", sResponse)


        sDelta = "1000" & vbCr
        Write_LCIC_WIM4("W839" & vbCr & sDelta, _
         LBLWork, "0", sResponse)

        ' run time metering threshold
        sDelta = "4000" & vbCr
        Write_LCIC_WIM4("W822" & vbCr & sDelta, _
                LBLWork, "0", sResponse)

        sDelta = "20" & vbCr
        Write_LCIC_WIM4("W821" & vbCr & sDelta, _
                LBLWork, "0", sResponse)

        sDelta = "1.000" & vbCr
        ' W808 is the one CAW write here that uses a four-decimal format; the text itself is sent
        ' as "1.000".
        Write_LCIC_WIM4("W808" & vbCr & sDelta, LBLWork, _
                                "0.0000", sResponse)

        sDelta = "10" & vbCr
        Write_LCIC_WIM4("W823" & vbCr & sDelta, _
                LBLWork, "0", sResponse)

        sDelta = "2000" & vbCr
        Write_LCIC_WIM4("W845" & vbCr & sDelta, _
                LBLWork, "0", sResponse)

        sDelta = "1000" & vbCr
        Write_LCIC_WIM4("W846" & vbCr & sDelta, _
                LBLWork, "0", sResponse)

        sDelta = "10" & vbCr
        Write_LCIC_WIM4("W825" & vbCr & sDelta, _
                LBLWork, "0", sResponse)

        sDelta = "200" & vbCr
        Write_LCIC_WIM4("W829" & vbCr & sDelta, _
         LBLWork, "0", sResponse)

        sDelta = "1" & vbCr
        Write_LCIC_WIM4("W843" & vbCr & sDelta, _
                LBLWork, "0", sResponse)

        sDelta = "170" & vbCr
        Write_LCIC_WIM4("W844" & vbCr & sDelta, _
          LBLWork, "0", sResponse)

        sDelta = "0" & vbCr
        ' The cow-mode command prefix again receives "0", as in the WIM and CHW routines.
        Write_LCIC_WIM4(cW_CowmodeStartsByReSet & sDelta, _
                LBLWork, "0", sResponse)

        sDelta = "0" & vbCr
        Write_LCIC_WIM4("W828" & vbCr & sDelta, _
                LBLWork, "0", sResponse)

        sDelta = "0" & vbCr
        Write_LCIC_WIM4("W831" & vbCr & sDelta, _
                LBLWork, "0", sResponse)
    End Sub
    ''' <summary>
    ''' CHW defaults follow the same pattern as CAW: shared blocks, the conditional serial write,
    ''' then CHW-specific values. The routine ends without a read-back.
    ''' </summary>
    Public Sub Save_Default_CHW_Parameters()
        Dim sDelta, Delta As String
        Dim sResponse As String
        Dim sResponse1 As String
        ' communication parameters
        Save_Default_Communication_Parameters()
        ' Auto-Zero
        Save_Default_AUTO_ZERO_Parameters()
        ' Setpoints
        Save_Default_Setpoints_Parameters()
        ' Analog output
        Save_Default_Analog_Output_Parameters()
        ' internal parameters
        Save_Default_Internal_Parameters()
        ' serial number
        If GlobalConsts.Set_Serial_Number() Then
            sResponse1 = "130658" & vbCr
            Write_LCIC_WIM4("W555" & vbCr & sResponse1, LBLWork, "0", sResponse)
        End If
        ' CHW_MAX_SAMPLING_RATE_N
        Delta = (0.04 * fMaximumLoad).ToString(gsCurResolutionFormat)
        ' Load-scaled CHW values with fMaximumLoad 2000 and format "0": W501 receives "80", W502
        ' "100" and W503 "120". The other CHW values are fixed text.
        sDelta = Delta & vbCr
        Write_LCIC_WIM4("W501" & vbCr & sDelta, _
          LBLWork, gsCurResolutionFormat, sResponse)
        ' CHW_WIM_THRESHOLD_N
        Delta = (0.05 * fMaximumLoad).ToString(gsCurResolutionFormat)
        sDelta = Delta & vbCr
        Write_LCIC_WIM4("W502" & vbCr & sDelta, _
                        LBLWork, gsCurResolutionFormat, sResponse)

        ' CHW_TARE_N
        Delta = (0.06 * fMaximumLoad).ToString(gsCurResolutionFormat)
        sDelta = Delta & vbCr
        Write_LCIC_WIM4("W503" & vbCr & sDelta, _
                                LBLWork, gsCurResolutionFormat, sResponse)
        ' CHW_SPEED_PER_SEC_M
        sDelta = "0" & vbCr
        Write_LCIC_WIM4("W533" & vbCr & sDelta, _
                LBLWork, gsCurResolutionFormat, sResponse)

        ' CHW_CHW_SELECTION_N
        sDelta = "1" & vbCr
        Write_LCIC_WIM4("W504" & vbCr & sDelta, _
                LBLWork, "0", sResponse)

        ' CHW_NORMAL_W__N
        sDelta = "80" & vbCr
        Write_LCIC_WIM4("W510" & vbCr & sDelta, _
                LBLWork, "0.0", sResponse)

        ' CHW_NORMAL_W__MAX_N
        sDelta = "120" & vbCr
        Write_LCIC_WIM4("W512" & vbCr & sDelta, _
                LBLWork, "0.0", sResponse)

        ' CHW_ADC_ZERO_TRACKIN_N
        sDelta = "2" & vbCr
        Write_LCIC_WIM4("W507" & vbCr & sDelta, _
                LBLWork, "0", sResponse)


        ' CHW_AXLE_MIN_SPACING_N
        sDelta = "500" & vbCr
        Write_LCIC_WIM4("W513" & vbCr & sDelta, _
                LBLWork, "0", sResponse)

        ' CHW_AXLE_MAX_SPACING_N
        sDelta = "500" & vbCr
        Write_LCIC_WIM4("W514" & vbCr & sDelta, _
                LBLWork, "0", sResponse)

        ' CHW_SINGLE_AXLE_MAX_WEIGHT_N
        sDelta = "500" & vbCr
        Write_LCIC_WIM4("W515" & vbCr & sDelta, _
                LBLWork, "0", sResponse)

        ' CHW_HEAVY_AXLE_WEIGHT_N
        sDelta = "500" & vbCr
        Write_LCIC_WIM4("W516" & vbCr & sDelta, _
                LBLWork, "0", sResponse)

        ' CHW_HEAVY_GROUP_WEIGHT_N
        sDelta = "500" & vbCr
        Write_LCIC_WIM4("W517" & vbCr & sDelta, _
                LBLWork, "0", sResponse)

        ' CHW_WHEEL_AXLE_WEIGHT_MIN_N
        sDelta = "500" & vbCr
        Write_LCIC_WIM4("W518" & vbCr & sDelta, _
                LBLWork, "0", sResponse)
        ' CHW_GROSS_W_PERCENTAGE_N
        sDelta = "80" & vbCr
        Write_LCIC_WIM4("W506" & vbCr & sDelta, _
                LBLWork, "0", sResponse)


        ' CHW_GROUPING_MAX_AXLE_SPACING_N
        sDelta = "0" & vbCr
        Write_LCIC_WIM4("W526" & vbCr & sDelta, _
                LBLWork, "0", sResponse)
        ' CHW_MAXIMUM_ZERO_SHIFT_N
        sDelta = "1500" & vbCr
        Write_LCIC_WIM4("W524" & vbCr & sDelta, _
                LBLWork, "0", sResponse)

        ' CHW_SNAPSHOT_RATE_N
        sDelta = "10" & vbCr
        Write_LCIC_WIM4("W522" & vbCr & sDelta, _
                LBLWork, "0", sResponse)
        ' CHW_MIN_AXLE_WEIGHT_N
        sDelta = "15" & vbCr
        Write_LCIC_WIM4("W521" & vbCr & sDelta, _
                LBLWork, "0", sResponse)
        ' CHW_NORMALIZED_A_N
        sDelta = "1.000" & vbCr
        Write_LCIC_WIM4("W508" & vbCr & sDelta, _
                LBLWork, "0.000", sResponse)
        ' CHW_COMPENSATION_C
        sDelta = "30" & vbCr
        Write_LCIC_WIM4("W505" & vbCr & sDelta, _
               LBLWork, "0.00", sResponse)



        ' CHW_COMPENSATION_UP__TIME_N
        sDelta = "1000" & vbCr
        Write_LCIC_WIM4("W523" & vbCr & sDelta, _
                LBLWork, "0", sResponse)
        ' CHW_EXPECTED_SPEED_N
        sDelta = "500" & vbCr
        Write_LCIC_WIM4("W529" & vbCr & sDelta, _
                LBLWork, "0", sResponse)
        ' CowmodeStartsByReSet
        sDelta = "0" & vbCr
        Write_LCIC_WIM4(cW_CowmodeStartsByReSet & sDelta, _
                LBLWork, "0", sResponse)

        ' CHW_IGNORE_AXLE_SENSOR
        sDelta = "0" & vbCr
        Write_LCIC_WIM4("W528" & vbCr & sDelta, _
                LBLWork, "0", sResponse)

        ' CHW_SCALE_WIDTH_N
        sDelta = "0" & vbCr
        Write_LCIC_WIM4("W531" & vbCr & sDelta, _
                LBLWork, "0", sResponse)

    End Sub

    ''' <summary>
    ''' Only a control whose background is exactly LightGray turns Green. Any other color is left as
    ''' it is, so calling this again on a control that is already green does nothing.
    ''' </summary>
    Public Sub SetBackColorForParam40(ByVal ControlParam As Control)

        If ControlParam.BackColor.Equals(Color.LightGray) Then
            ControlParam.BackColor = System.Drawing.Color.Green
        End If
    End Sub


    ''' <summary>
    ''' Ignored until Activated_form_Flag is set, so values loaded while the form starts up are not
    ''' validated here.
    ''' </summary>
    Private Sub txtSpeedCorrectionFactor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpeedCorrectionFactor.TextChanged
        If Not Activated_form_Flag Then
            Exit Sub
        End If

        Dim s As String = sender.Text
        If GlobalConsts.IsNumeric2(s) Then
            ' Two-decimal check: the value times cMinSamplingRate must be whole to within 0.001.
            ' Int floors the product; if the product is 123.4, Int gives 123, the gap of 0.4
            ' exceeds 0.001 and the error path runs. Non-numeric text skips this check and goes
            ' straight to Txt_box_Changed.
            Dim fValue As Single = cMinSamplingRate * CSng(s)
            Dim fTest As Single

            fTest = Int(fValue)

            If Math.Abs(fValue - fTest) > 0.001 Then
                lblErrMessage.Text = "Value should be in format 'x.xx'"
                lblErrMessage.Visible = True
                txtSpeedCorrectionFactor.BackColor = Color.LightYellow
                txtSpeedCorrectionFactor.ForeColor = Color.Red
                ' On error, saving and the other text boxes are disabled, then only the sender is
                ' re-enabled and focused, so this field must be corrected first. Exit Sub keeps
                ' Txt_box_Changed from running on the bad value.
                Do_btnSaveToBord_Enabled(False)
                Do_txt_enabled(False)
                sender.Enabled = True
                sender.Focus()
                Exit Sub
            End If
        End If

        ' Range-checks against 0.5 to 2.0 and passes f_SpeedCorrectionFactor as the target.
        Txt_box_Changed(sender, 0.5F, 2.0F, f_SpeedCorrectionFactor)

    End Sub
    ''' <summary>
    ''' Toggles the group between its baud-rate and recovery-timeout views. Nothing happens while
    ''' parameters are locked, or while the error label shows invalid data or an out-of-range
    ''' message, so a pending error blocks the switch.
    ''' </summary>
    Private Sub GrBaudrate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GrBaudrate.Click
        If ParamLockPW.FLag_Version_Before_Param_Locked Then
            Exit Sub
        End If

        If lblErrMessage.Text = CommonMessages.csInvalid_Data Then
            Exit Sub
        End If

        If lblErrMessage.Text.IndexOf(CommonMessages.csValue_out_of_range) >= 0 Then
            Exit Sub
        End If

        ' The tooltip set in each branch names the other view, the one the next click will show.
        If GrBaudrate.Text = csBaud_Rate Then
            GrBaudrate.Text = csRecovery_Timeout
            toolTip1.SetToolTip(GrBaudrate, TooltipsSettings.csShow_Baudrate_value)
        Else
            GrBaudrate.Text = csBaud_Rate
            toolTip1.SetToolTip(GrBaudrate, TooltipsSettings.csShow_Recovery_timeout_value)
        End If

        ' Each successful toggle also calls Update_PW_Timeout on ParamLockPW.
        ParamLockPW.Update_PW_Timeout()

        ' Visibility comes from the new caption: the recovery-timeout box and its unit show only
        ' when the caption is not the baud-rate text, and the baud-rate label shows only when it
        ' is.
        txtRecoveryTimeout.Visible = GrBaudrate.Text <> csBaud_Rate

        LbLUnitRecoveryTimeout.Visible = txtRecoveryTimeout.Visible
        LbLBaudRate.Visible = GrBaudrate.Text = csBaud_Rate

    End Sub

    ''' <summary>
    ''' Skipped while AddressChanged_Flag is set. Otherwise the text must be an integer to within
    ''' 0.001 before the range check runs.
    ''' </summary>
    Private Sub txtRecoveryTimeout_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRecoveryTimeout.TextChanged

        If AddressChanged_Flag Then
            Exit Sub
        End If

        Dim s As String = sender.Text
        If GlobalConsts.IsNumeric2(s) Then
            Dim fValue As Single = CSng(s)
            Dim fTest As Single

            fTest = Int(fValue)

            If Math.Abs(fValue - fTest) > 0.001 Then
                lblErrMessage.Text = "Value should be an integer"
                lblErrMessage.Visible = True
                txtRecoveryTimeout.BackColor = Color.LightYellow
                txtRecoveryTimeout.ForeColor = Color.Red
                Do_btnSaveToBord_Enabled(False)
                Do_txt_enabled(False)
                sender.Enabled = True
                sender.Focus()
                Exit Sub
            End If
        End If

        ' Range-checks against i_RecoveryTimeout_Min to i_RecoveryTimeout_Max and passes
        ' i_RecoveryTimeout as the target.
        Txt_box_Changed(sender, i_RecoveryTimeout_Min, i_RecoveryTimeout_Max, i_RecoveryTimeout)
    End Sub

    ''' <summary>
    ''' Polls the board with R_command until a reply starts with R_command_number, then cuts the
    ''' value text out into sResponse and whitens txtControl. Retries are bounded: three prefix
    ''' mismatches, or a shared counter above ten for badly shaped replies. If
    ''' Get_Response_From_LCIC returns False, the loop ends at once, leaving whatever that call put
    ''' in sResponse.
    ''' </summary>
    Friend Sub Read_LCIC_WIM3(ByVal R_command As String, ByVal R_command_number As String, _
                ByRef txtControl As Control, ByVal sResponseFormat As String, ByRef sResponse As String)
        Dim iWait As Integer
        Dim iLastIgnored As Integer
        ' The string is compared numerically, so "1066" gives iLastIgnored = 4, while a value of
        ' 10 or less such as "5" gives 1.
        If R_command_number > 10 Then
            iLastIgnored = R_command_number.Length
        Else
            iLastIgnored = 1
        End If
        Dim LastCRcounter As Integer
        Dim s(15) As String
        Dim sResponseLength As Integer, kR_commandPosition As Integer, kECrPosition As Integer

        LastCRcounter = 0
        Do
            sResponse = ""
            If Get_Response_From_LCIC(R_command, 25, sResponse) Then
                sResponseLength = sResponse.Length()
                ' The reply must begin with the command number. A mismatch goes to the Else branch
                ' below, which waits and polls again.
                If sResponse.Substring(0, iLastIgnored) = R_command_number Then

                    kECrPosition = sResponse.LastIndexOf(vbCr)
                    kR_commandPosition = sResponse.LastIndexOf("e")
                    ' A reply is accepted only when its last "e" sits exactly four characters
                    ' before its last carriage return; otherwise the branch below retries.
                    If kR_commandPosition = kECrPosition - 4 Then
                    Else
                        ' A reply containing this text marks the control yellow and leaves at
                        ' once, with sResponse still holding the raw reply.
                        If sResponse.IndexOf("-1.797693e+308") > 0 Then
                            txtControl.BackColor = Color.Yellow
                            Exit Do
                        End If
                        ' LastCRcounter is shared with the empty-value path below. After ten
                        ' retries a message box is shown and the checks continue instead of
                        ' retrying.
                        LastCRcounter = LastCRcounter + 1
                        If LastCRcounter > 10 Then
                            MessageBox.Show("kE <> kR - 4 " & CStr(kR_commandPosition) & " " & CStr(kECrPosition - 4), "", MessageBoxButtons.OK)
                        Else
                            Delay(10)
                            Continue Do
                        End If
                    End If
                    ' The last carriage return falls inside the prefix, so no value follows. The
                    ' reply is kept in s and polling repeats after 10 ms.
                    If kECrPosition <= iLastIgnored Then

                        s(LastCRcounter) = sResponse
                        LastCRcounter = LastCRcounter + 1
                        If LastCRcounter > 10 Then
                            MessageBox.Show("LastCRcounter " & CStr(LastCRcounter), "", MessageBoxButtons.OK)
                            Exit Do
                        Else
                            Delay(10)
                            Continue Do
                        End If
                    End If
                    ' The value starts one character past the prefix and stops before the last
                    ' carriage return. For "1066", CR, "1.234560e+06", CR: iLastIgnored is 4,
                    ' kECrPosition is 17, so Substring(5, 12) gives "1.234560e+06".
                    sResponse = (sResponse.Substring(iLastIgnored + 1, kECrPosition - 1 - iLastIgnored))
                    ' A point is replaced with DecSym when the system separator differs, so the
                    ' later numeric conversion reads the value correctly.
                    If sResponse.IndexOf(".") > 0 Then
                        If DecSym <> "." Then
                            sResponse = sResponse.Replace(".", DecSym)
                        End If
                    End If

                    txtControl.BackColor = Color.White
                Else
                    ' On a prefix mismatch it sleeps 100 ms and pumps UI events. The third
                    ' mismatch ends the loop.
                    System.Threading.Thread.Sleep(100)
                    System.Windows.Forms.Application.DoEvents()
                    iWait += 1
                    If iWait > 2 Then
                        Exit Do
                    End If
                    Continue Do
                End If
            End If
            ' Reached after a successful parse, after giving up once the counter exceeds ten, or
            ' when Get_Response_From_LCIC fails.
            Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' Reads up to four serial-number words into ParamLockPW.iCalib_SerialNumber, then builds the
    ''' displayed serial text from them and warns when it begins with five underscores.
    ''' </summary>
    Private Sub Get_Serial_Number()
        ParamLockPW.Init_SerialNumber_R_Command()
        Dim i As Integer = 0
        Dim ErrorFlag As Byte
        Dim dSerNumb As Double, sSerNumb As String = "1"
        Dim sResponse As String
        ' sSerNumb starts as "1" so the loop is entered. It stops after index 3, or after storing
        ' a word that read back as zero, because the string is compared numerically with 0.
        Do While sSerNumb <> 0 And i <= 3
            ' "1066" + i is numeric addition in VB, so i = 2 sends the command number "1068".
            Read_LCIC_WIM3(ParamLockPW.iCalib_SerialNumberR(i), "1066" + i, LBLWork, "0", sResponse)
            sSerNumb = sResponse
            If IsNumeric2(sResponse) Then
                dSerNumb = sResponse
            Else
                ' A non-numeric reply is replaced by the fixed value 6250335 before the range
                ' check.
                dSerNumb = 6250335
            End If
            ' A word whose magnitude exceeds 16777215 (2^24 − 1) is stored as 6250335 instead.
            If Math.Abs(dSerNumb) > 16777215 Then
                ParamLockPW.iCalib_SerialNumber(i) = 6250335
            Else
                If IsNumeric2(sSerNumb) Then
                    sSerNumb = dSerNumb
                Else
                    sSerNumb = 6250335
                End If
                ParamLockPW.iCalib_SerialNumber(i) = sSerNumb
            End If
            i = i + 1
        Loop
        ' The text is assembled from the stored words by ParamLockPW and copied to both serial
        ' fields. The warning appears only when that text is at least five characters long and
        ' starts with "_____".
        ParamLockPW.txtSerialNumber__Text = ParamLockPW.Get_SerialNumber_From_Int32_Array()
        ParamLockPW.LbLSerialNumberD__Text = ParamLockPW.txtSerialNumber__Text
        ErrorFlag = ParamLockPW.LbLSerialNumberD__Text.Length
        If ErrorFlag > 4 Then
            If ParamLockPW.LbLSerialNumberD__Text.Substring(0, 5) = "_____" Then
                MessageBox.Show("Card Serial Number is not set.", _
                    CommonMessages.cAttention & " for VELLENO staff!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens a fresh modal password dialog with OK disabled. It returns the result that the dialog
    ''' stored in ParamLockPW.frm_Password_DialogResult, or the ShowDialog result when nothing was
    ''' stored.
    ''' </summary>
    Public Function Show_Password_Form() As System.Windows.Forms.DialogResult
        ' Reset before showing, so a result left over from an earlier dialog cannot be returned.
        ParamLockPW.frm_Password_DialogResult = DialogResult.None
        ParamLockPW.frm_Password = New FrmPassword
        ParamLockPW.frm_Password.btnOK_Password.Enabled = False
        ParamLockPW.frm_Password.LbLPW_msg.Text = "The board is locked." & vbCrLf
        ParamLockPW.frm_Password.LbLPW_msg.Text += _
                                 "Currently, you are authorized only to read (view) the parameters, but not to change them." & vbCrLf
        ParamLockPW.frm_Password.LbLPW_msg.Text += _
                                 "However, if you do want to change them, please enter the password and click 'OK'."
        Dim DR As DialogResult = ParamLockPW.frm_Password.ShowDialog()
        ' A result the dialog set on ParamLockPW takes precedence; ShowDialog's own return is used
        ' only when that is still None.
        If ParamLockPW.frm_Password_DialogResult = DialogResult.None Then
            ParamLockPW.frm_Password_DialogResult = DR
        End If
        Return ParamLockPW.frm_Password_DialogResult
    End Function
End Class
