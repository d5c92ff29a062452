''' <summary>
''' Holds English texts for tooltips, captions and messages on the calibration and library-file
''' screens, as shared module variables rather than constants. Several texts embed line breaks built
''' from ChrW(10) and ChrW(13). Some carry XXXXX or YYYYY markers at the spots where a file name,
''' weight or value belongs in the sentence.
''' </summary>
Module Tooltips
    Public TipCbxLoadCellmV_V As String = "Specify the output of your load cell," + ChrW(10) & ChrW(13) + "as specified by its manufacturer. That might help" + ChrW(10) & ChrW(13) + "to catch human mistakes"


    Public TipCbx_Unit As String = " Select the weighing unit that you use "



    Public csTip_Full_Load_Cell_Capacity_for_Step_2 As String = "Type the capacity of your load cell," & ChrW(13) & ChrW(10) & _
    "as specified by its manufacturer." & ChrW(13) & ChrW(10) & _
    "In case of more than one load cell, " & ChrW(13) & ChrW(10) & _
    "type the TOTAL capacity; that is," & ChrW(13) & ChrW(10) & _
    "multiply the capacity of one load cell by" & ChrW(13) & ChrW(10) & _
    "the number of load cells in your system."


    Public TipMaximumLoad1 As String = "Specify the maximum capacity that "
    Public TipMaximumLoad2 As String = "you plan to load in your applications."
    ''' <summary>
    ''' Built once when the module initializes, so later changes to the two parts do not change it.
    ''' </summary>
    Public TiptxtMaximumLoad As String = TipMaximumLoad1 + ChrW(10) & ChrW(13) + TipMaximumLoad2


    Public TipCbxResolution As String = "Select the desired resolution  " & ChrW(10) & ChrW(13) + "you'd like to see on the display."

    ''' <summary>
    ''' Paired texts give the ascending and descending order for each sort key, name or date.
    ''' </summary>
    Public ToolTipTextNameA_Z As String = "Check 'Name' to sort library files by NAME (A->Z)"
    Public ToolTipTextNameZ_A As String = "Check 'Name' to sort library files by NAME (Z->A)"
    Public ToolTipTextDateA_Z As String = "Check 'Date' to sort library files by DATE oldest first"
    Public ToolTipTextDateZ_A As String = "Check 'Date' to sort library files by DATE oldest last"

    Public ToolTipTextA_ZName As String = "Click to sort library files by NAME (A->Z)"
    Public ToolTipTextZ_AName As String = "Click to sort library files by NAME (Z->A)"
    Public ToolTipTextA_ZDate As String = "Click to sort library files by DATE oldest first"
    Public ToolTipTextZ_ADate As String = "Click to sort library files by DATE oldest last"
    Public TipSelectedFileWasModified As String = "Selected file was modified on "
    Public sSelectedFileHasBadStructure As String = "The file XXXXX has bad structure."
    ''' <summary>
    ''' XXXXX sits where the name of the file that cannot be accessed belongs.
    ''' </summary>
    Public TipsSelected_Lib_file_Problem3 As String = "Can't access the file: " + ChrW(13) & ChrW(10) + _
        "XXXXX." + ChrW(13) & ChrW(10) + "Make sure that no other application uses this file."

    Public gsOld_ZeroA2D__Tip As String = "Previous Zero A / D = "
    Public gsNew_ZeroA2D__Tip As String = "New Zero A / D = "
    Public gsPreviousGain_Tip As String = "Previous Gain = "
    Public gsPrevCalibEff_Tip As String = "Previous Calibration Efficiency = "
    Public gsRealWgtInLinearState_Tip As String = "Specify the real weight."
    ''' <summary>
    ''' Two markers, XXXXX and YYYYY, fill the phrase after "loaded by".
    ''' </summary>
    Public gsCardWgtInLinearState_Tip As String = "Specify the weight shown on card’s LED when the scale is loaded by XXXXX YYYYY."

    Public gsCurrBoardValue_Tip As String = "Current Card Value = XXXXX"
    Public sGreenLineTip As String = "Green Line = Linear Scale"
    ''' <summary>
    ''' Markers for the real and card weights. The short forms C and R below label the same two
    ''' series in GrGraph_Text.
    ''' </summary>
    Public TipReal_Card As String = "Real = XXXXX KG, Card = YYYYY KG"
    Public sShortCard As String = "C"
    Public sShortReal As String = "R"
    Public GrGraph_Text As String = "Weights (XXXXX) (R=Real, C=Card)"
    Public TipCalibName As String = "Specify some descriptive name for your calibration"
    ''' <summary>
    ''' The formula gives the zero balance in percent. For example, a zero voltage of 0.1 and a full
    ''' scale of 2.1 give 0.1 / (2.1 − 0.1) = 5%.
    ''' </summary>
    Public TipZeroBalance As String = "Zero Balance = Zero_Voltage / (Full_Scale_Voltage – Zero_Voltage) [in percents]"

    Public gTipPreview As String = "Preview"


End Module
