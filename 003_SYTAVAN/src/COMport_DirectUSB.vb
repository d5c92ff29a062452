Imports System.IO.Ports
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Threading

''' <summary>
''' The link to the LCIC-WIM board: a COM port (the VCP driver) through System.IO.Ports, or an FTDI
''' device through the D2XX driver FTD2XX.dll, opened by its SerialNumber. Ports are numbered from 1.
''' Failures are thrown with the texts the callers test.
''' </summary>
Public Class COMport_DirectUSB

    ''' <summary>
    ''' Open casts these values straight to IO.Ports.Parity and passes them as a byte to
    ''' FT_SetDataCharacteristics, so None=0, Odd=1, Even=2, Mark=3 must keep this order.
    ''' </summary>
    Public Enum DataParity
        Parity_None = 0
        Parity_Odd
        Parity_Even
        Parity_Mark
    End Enum

    ''' <summary>
    ''' The values 1 and 2 are cast to StopBits One and Two for SerialPort. The D2XX path maps them
    ''' to 0 and 2 instead.
    ''' </summary>
    Public Enum DataStopBit
        StopBit_1 = 1
        StopBit_2
    End Enum

    <Flags()> Public Enum EventMasks
        RxChar = &H1
        TxBufferEmpty = &H4
        Err = &H80
    End Enum

    ''' <summary>
    ''' Take raises DataReceived with the bytes it has just read. Write raises TxCompleted only
    ''' after the whole buffer has gone out.
    ''' </summary>
    Public Event DataReceived(ByVal Source As COMport_DirectUSB, ByVal DataBuffer() As Byte)
    Public Event TxCompleted(ByVal Source As COMport_DirectUSB)
    Public Event CommEvent(ByVal Source As COMport_DirectUSB, ByVal Mask As EventMasks)

    ''' <summary>
    ''' Must be set before Open: "USB" selects the D2XX path and any other value opens a COM port.
    ''' </summary>
    Public sPortType As String = "COM"
    ''' <summary>
    ''' Open uses only the text before the first Chr(0), so a NUL-padded buffer works as a serial
    ''' number.
    ''' </summary>
    Public SerialNumber As String = ""
    Public Port As Integer
    Public BaudRate As Integer
    ' ms to wait for the first byte of a reply, and the gap that ends it
    Public Timeout As Integer = 1000
    ''' <summary>
    ''' ReadCOM waits this long between size checks and treats a reply as complete once a whole gap
    ''' passes with no new byte.
    ''' </summary>
    Private Const ciGap As Integer = 50

    Private m_Serial As SerialPort
    Private m_Handle As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' Holds only the bytes of the last successful read, and each Take replaces it. It starts
    ''' empty, so InputStreamString gives "" before any read.
    ''' </summary>
    Private m_Input As Byte() = New Byte() {}
    ''' <summary>
    ''' Code page 28591 maps each byte 0..255 to the character with the same code, so bytes and
    ''' strings convert one to one; for example, "V" is sent as byte &amp;H56.
    ''' </summary>
    Private Shared ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)

    Private Const FT_OK As Integer = 0
    Private Const FT_OPEN_BY_SERIAL_NUMBER As Integer = 1
    Private Const FT_PURGE_RX As Integer = 1
    Private Declare Function FT_OpenEx Lib "FTD2XX.dll" (ByVal pArg1 As String, ByVal Flags As Integer, ByRef ftHandle As IntPtr) As Integer
    Private Declare Function FT_Close Lib "FTD2XX.dll" (ByVal ftHandle As IntPtr) As Integer
    Private Declare Function FT_SetBaudRate Lib "FTD2XX.dll" (ByVal ftHandle As IntPtr, ByVal BaudRate As Integer) As Integer
    Private Declare Function FT_SetDataCharacteristics Lib "FTD2XX.dll" (ByVal ftHandle As IntPtr, ByVal WordLength As Byte, ByVal StopBits As Byte, ByVal Parity As Byte) As Integer
    Private Declare Function FT_SetTimeouts Lib "FTD2XX.dll" (ByVal ftHandle As IntPtr, ByVal ReadTimeout As Integer, ByVal WriteTimeout As Integer) As Integer
    Private Declare Function FT_GetQueueStatus Lib "FTD2XX.dll" (ByVal ftHandle As IntPtr, ByRef RxBytes As Integer) As Integer
    Private Declare Function FT_Read Lib "FTD2XX.dll" (ByVal ftHandle As IntPtr, ByVal Buffer As Byte(), ByVal BytesToRead As Integer, ByRef BytesReturned As Integer) As Integer
    Private Declare Function FT_Write Lib "FTD2XX.dll" (ByVal ftHandle As IntPtr, ByVal Buffer As Byte(), ByVal BytesToWrite As Integer, ByRef BytesWritten As Integer) As Integer
    Private Declare Function FT_Purge Lib "FTD2XX.dll" (ByVal ftHandle As IntPtr, ByVal Mask As Integer) As Integer
    Public Declare Function FT_CreateDeviceInfoList Lib "FTD2XX.dll" (ByRef NumDevs As Integer) As Integer
    Public Declare Function FT_GetDeviceInfoDetail Lib "FTD2XX.dll" (ByVal Index As Integer, ByRef Flags As Integer, ByRef Type As Integer, ByRef ID As Integer, ByRef LocId As Integer, ByVal SerialNumber As String, ByVal Description As String, ByRef ftHandle As Integer) As Integer

    Private ReadOnly Property IsOpen() As Boolean
        Get
            ' True when either side is live. Close clears both sides, and Open starts with Close,
            ' so at most one side is open at a time.
            Return (m_Serial IsNot Nothing AndAlso m_Serial.IsOpen) OrElse m_Handle <> IntPtr.Zero
        End Get
    End Property

    Public Sub Open(ByVal Port As Integer, ByVal BaudRate As Integer, ByVal DataBit As Integer, ByVal Parity As DataParity, ByVal StopBit As DataStopBit, ByVal BufferSize As Integer)
        ' Closing first releases any previous port or handle, so callers can call Open repeatedly
        ' on the same object.
        Close()
        Me.Port = Port
        Me.BaudRate = BaudRate
        If sPortType = "USB" Then
            ' A failed open leaves the handle at zero, so IsOpen stays False and Read and Write
            ' throw.
            If FT_OpenEx(SerialNumber.Split(Chr(0))(0), FT_OPEN_BY_SERIAL_NUMBER, m_Handle) <> FT_OK Then
                m_Handle = IntPtr.Zero
                Throw New ApplicationException("Unable to open USB" & Port)
            End If
            FT_SetBaudRate(m_Handle, BaudRate)
            FT_SetDataCharacteristics(m_Handle, CByte(DataBit), CByte(If(StopBit = DataStopBit.StopBit_1, 0, 2)), CByte(Parity))
            ' Timeout serves as both the read and write timeout, in milliseconds.
            FT_SetTimeouts(m_Handle, Timeout, Timeout)
        Else
            Dim sName As String = "COM" & Port
            ' Where a port is a file (Mono), it stays the one beside the program when the program
            ' changes its working folder
            Dim sBeside As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, sName)
            ' For example, with sName "COM3", when no file COM3 is in the working folder but one
            ' is in the program's folder, that full path is opened.
            If Not IO.File.Exists(sName) AndAlso IO.File.Exists(sBeside) Then sName = sBeside
            m_Serial = New SerialPort(sName, BaudRate, CType(Parity, IO.Ports.Parity), DataBit, CType(StopBit, StopBits))
            ' BufferSize is used only on this path. The D2XX branch does not use it.
            m_Serial.ReadBufferSize = BufferSize
            m_Serial.WriteTimeout = Timeout
            m_Serial.Open()
            ' A closed Windows port keeps nothing; the pseudo-terminal keeps what came after a close
            m_Serial.DiscardInBuffer()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing when nothing is open. Each side is released and cleared, so a second call has
    ''' no effect.
    ''' </summary>
    Public Sub Close()
        If m_Serial IsNot Nothing Then
            If m_Serial.IsOpen Then m_Serial.Close()
            m_Serial = Nothing
        End If
        If m_Handle <> IntPtr.Zero Then
            FT_Close(m_Handle)
            m_Handle = IntPtr.Zero
        End If
    End Sub

    Public Sub ClearInputBuffer()
        If m_Serial IsNot Nothing AndAlso m_Serial.IsOpen Then m_Serial.DiscardInBuffer()
        If m_Handle <> IntPtr.Zero Then FT_Purge(m_Handle, FT_PURGE_RX)
    End Sub

    Public Sub Write(ByVal Buffer As Byte())
        If Not IsOpen Then Throw New ApplicationException("Please initialize and open port before using this method")
        ' SerialPort.Write reports no count, so the full length is assumed. FT_Write overwrites it
        ' with the real count, and any exception sets it to 0, so a short or failed write throws
        ' below.
        Dim iWritten As Integer = Buffer.Length
        Try
            If m_Handle <> IntPtr.Zero Then
                FT_Write(m_Handle, Buffer, Buffer.Length, iWritten)
            Else
                m_Serial.Write(Buffer, 0, Buffer.Length)
            End If
        Catch ex As Exception
            iWritten = 0
        End Try
        If iWritten <> Buffer.Length Then
            Throw New ApplicationException("Write Error - Bytes Written " & iWritten & " of " & Buffer.Length)
        End If
        RaiseEvent TxCompleted(Me)
    End Sub

    Public Sub Write(ByVal Buffer As String)
        Write(Latin1.GetBytes(Buffer))
    End Sub

    Public Sub WriteCOM(ByVal Buffer As String)
        Write(Buffer)
    End Sub

    ''' <summary>Slow mode: one character at a time.</summary>
    Public Sub WriteCOM_New(ByVal Buffer As String)
        ' Each character is sent as its own Write, 2 ms apart. A four-character command therefore
        ' takes at least 8 ms and raises TxCompleted four times.
        For Each c As Char In Buffer
            Write(CStr(c))
            Thread.Sleep(2)
        Next
    End Sub

    Private Function BytesToRead() As Integer
        If m_Handle <> IntPtr.Zero Then
            Dim n As Integer
            ' A failed queue query throws the same text as a failed read, so callers see a single
            ' read error.
            If FT_GetQueueStatus(m_Handle, n) <> FT_OK Then Throw New ApplicationException("Read Error: ReadFile error 0")
            Return n
        End If
        Return m_Serial.BytesToRead
    End Function

    ''' <summary>
    ''' Reads at most Bytes2Read bytes and throws when none come. It trims the buffer to the count:
    ''' asked for 16 and given 5, it stores and raises a 5-byte array.
    ''' </summary>
    Private Function Take(ByVal Bytes2Read As Integer) As Integer
        Dim buf(Bytes2Read - 1) As Byte
        Dim n As Integer
        Try
            If m_Handle <> IntPtr.Zero Then
                If FT_Read(m_Handle, buf, Bytes2Read, n) <> FT_OK Then n = 0
            Else
                n = m_Serial.Read(buf, 0, Bytes2Read)
            End If
        Catch ex As Exception
            n = 0
        End Try
        If n <= 0 Then Throw New ApplicationException("Read Error: ReadFile error 0")
        ReDim Preserve buf(n - 1)
        m_Input = buf
        RaiseEvent DataReceived(Me, buf)
        Return n
    End Function

    ''' <summary>Reads what has arrived, up to Bytes2Read bytes; -1 when nothing has.</summary>
    Public Function Read(ByVal Bytes2Read As Integer) As Integer
        If Not IsOpen Then Throw New ApplicationException("Please initialize and open port before using this method")
        ' Does not wait. It takes what has already arrived, capped at Bytes2Read, and returns -1
        ' when nothing has, leaving the previous read's bytes in InputStream.
        Dim n As Integer = Math.Min(BytesToRead(), Bytes2Read)
        If n <= 0 Then Return -1
        Return Take(n)
    End Function

    ''' <summary>Waits for a reply of up to Bytes2Read bytes: Timeout ms for its first byte, then until
    ''' it is complete or the board stops sending.</summary>
    Public Function ReadCOM(ByVal Bytes2Read As Integer) As Integer
        If Not IsOpen Then Throw New ApplicationException("Please initialize and open port before using this method")
        Dim iLimit As Integer = Environment.TickCount + Timeout
        Dim iHave As Integer = BytesToRead()
        ' Polls every 5 ms for the first byte. Once the deadline passes with nothing, it throws
        ' "Read Error: Timeout error".
        Do While iHave = 0
            If Environment.TickCount > iLimit Then Throw New ApplicationException("Read Error: Timeout error")
            Thread.Sleep(5)
            iHave = BytesToRead()
        Loop
        ' For example, with Bytes2Read 16, if 3 bytes are waiting, then 7 after one gap and still
        ' 7 after the next, 7 are taken. With 16 or more waiting, 16 are taken and the rest stay
        ' queued for the next read.
        Do While iHave < Bytes2Read
            Thread.Sleep(ciGap)
            Dim iNow As Integer = BytesToRead()
            If iNow = iHave Then Exit Do
            iHave = iNow
        Loop
        Return Take(Math.Min(iHave, Bytes2Read))
    End Function

    Public ReadOnly Property InputStream() As Byte()
        Get
            ' Returns the stored array itself, and it is replaced by the next successful read.
            Return m_Input
        End Get
    End Property

    Public ReadOnly Property InputStreamString() As String
        Get
            Return Latin1.GetString(m_Input)
        End Get
    End Property

End Class
