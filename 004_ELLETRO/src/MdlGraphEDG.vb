Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Module MdlGraphEDG
    Public bytFirstHistoryFile As Byte
    Public boolfrmHistoryGraph As Boolean ' if List Of Temp files is open return TRUE
    ''' <summary>
    ''' Byte holds 0 to 255, so no more than 255 instances can be counted.
    ''' </summary>
    Public bytHistoryGraphCounter As Byte ' counts number of instences of frmHistoryGraph

    Public frmListHistGraphIndex As Byte
    Public blnFrmListHistOpen As Boolean
    Public sngOnePointProcent As Single
    Public blnfrmGraphChanShowed As Boolean

    Public LNewStartIndex As Integer
    Public gsngYmaxInHst As Single ' Y max in any file
    Public gsngYminInHst As Single ' Y min in any file
    ' Max and Min for current graph
    Public LCurMax As Integer
    Public LCurMin As Integer
    ' Max and Min for next graph
    Public LNextMax As Integer
    Public LNextMin As Integer
    ' Current max and min indexes
    Public LCurMaxIndex As Integer
    Public LCurMinIndex As Integer
    ' Gobal max and min Indexes
    Public LGlobMaxIndex As Integer
    Public LGlobMinIndex As Integer

    Public LGlobMaxReading As Integer
    Public LGlobMinReading As Integer


    Public L_oldMaxIndex As Integer
    Public L_oldMinIndex As Integer
    Public boolSelectedPoint As Boolean
    Public bytNumOfGraphics As Byte
    Public bytCurGraphNumber As Byte
    Public LogCh As String
    Public LMaxIndex As Integer
    ' variable to hold Minimum Index of point in array
    Public LMinIndex As Integer
    Public LLeftIndex As Integer ' globa index of shown points in array
    Public LRightIndex As Integer
    Public LStaticVertLine As Integer
    ' Next public variable needed to transmit trasmitting
    ' parameters from frmListHistoryGraph to frmHistoryGraph
    Public StrNumbers2format() As String
    Public GraphPlusMoreHeight As Short
    Public GraphHeight As Short

    Public gLMimDif As Integer
    Public ShpPointRadius As Byte
    Public strLblChannelname As String
    Public LpctGraph2Width As Integer
    Public Lpctgraph2Height As Integer, glngNumberOfPointInHistFile As Integer

    Public gbytFrmStartWorks As Byte
    Public gstrYminMaxFormat As String
    Public Const glngColorRED As Short = &HFF
    Public giMinMaxDeviation As Short
    Public LCurCounterTime_mls As Integer ' long value of time in ms since frmGraph
    Public LRound As Integer

    ''' <summary>
    ''' These arrays stay Nothing until ReDim sizes them, and indexing them before that throws.
    ''' </summary>
    Public ArrTempForHistoryFile0() As Integer
    Public ArrTimeForHistoryFile0() As Integer
    Public ArrTempForHistoryFile1() As Integer
    Public ArrTimeForHistoryFile1() As Integer
    Public ArrTempForHistoryFile2() As Integer
    Public ArrTimeForHistoryFile2() As Integer
    Public ArrTempForHistoryFile3() As Integer
    Public ArrTimeForHistoryFile3() As Integer
    ''' <summary>
    ''' The bound is the upper index, so this holds four elements, 0 to 3.
    ''' </summary>
    Public strExtremumType(3) As String
    Public TimeRateInSec As Integer
    Public m_SampleInterval_in_sec As Single = 0.99
    Public m_SampleInterval_in_secCh As Single = 0.99
    Public m_SampleInterval_in_ms As Integer = CInt(1000 * m_SampleInterval_in_sec)
    Public m_SampleInterval_in_ms2 As Integer = 2 * m_SampleInterval_in_ms

    ''' <summary>
    ''' Holds three elements, indexes 0 to 2.
    ''' </summary>
    Public gstrChannelScanned(2) As String

    Public m_StartSampleTime_in_ms As Integer
    Public curTime_ms As Integer
    Public StartTime_ms As Integer
    Public mblnShowDataOpen As Boolean
    Public EndDate As String
    Public EndTime As String
    ''' <summary>
    ''' With no As clause and Option Strict Off this is Object and used late bound.
    ''' </summary>
    Public varRealEndTime
    Public varStartDateTimeDG As String
    ''' <summary>
    ''' This hex literal has its top bit set, so as Integer its value is negative.
    ''' </summary>
    Public Const BACKColor0 As Integer = &H8000000F
    Public Const HIGHLIGHT As Integer = &H80000014
    Public Const GRAYColor As Integer = &H80000013
    Public glngFrmStartTCBackColor As Integer
    Public sngXminLst As Single
    Public sngXmaxLst As Single
    Public strMaxTemperature As String
    Public strMinTemperature As String
    Public strTemperature As String
    Public strTime As String
    Public strTotalNumberOfsecond As String
    Public strTemperatureInCF As String
    Public strPctGraphToolTipText As String
    Public bytExtremumType As Byte ' identifier of the exstremum ,which is reached
    Public blnfrmGraphOpened As Boolean ' used in input for waming of running booth famrms
    '                                     ' in same channel simultaneously
End Module
