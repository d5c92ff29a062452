Module mdlTimePerformanceCounter
	' This module facilitates measuring the performance of a section of code to
	' within microsecond accuracy.
	'
	' First place a call to TakeTime(X) at the beginning of the code section.
	' Then place another call to TakeTime(X) at the end of the same code
	'     section.
	' To retrieve the time any section of code took to run, read TakenTime(X)
	'     after each call to TakeTime(X), where X is a short between 1 and 100
	'     Inclusive.


	Private Const ARRAY_SIZE As Short = 100
	'As Single needs 3+ bytes, I changed all stuff from Single
	'to Double.
	Public TakenTime(ARRAY_SIZE) As Double

			' These two Win32 API Calls are used in calculation of the performace time
	Private Declare Function QueryPerformanceCounter Lib "KERNEL32" (ByRef lpPerformanceCount As Long) As Integer
	Private Declare Function QueryPerformanceFrequency Lib "KERNEL32" (ByRef lpPerformanceFrequency As Long) As Integer

	''' <summary>
	''' Stays 0 until QueryPerformanceFrequency succeeds, so a failed query is retried on the next
	''' call and the division is never reached with 0.
	''' </summary>
	Private m_CyclesPerSecond As Long

	''' <summary>
	''' Slot 0 and indexes outside 1 to 100 are never written.
	''' </summary>
	Public Function TakeTime(ByRef TakeTimeIndex As Short) As Double

		' Records the current time in seconds.  This is passed a short between
		' 1 and 100 inclusive which is the index into an array to a double which
		' contains the current time.
		' Resolution is in microseconds.
		' Returns 0 if unsuccessful, otherwise returns the time

		Dim CycleCount As Long
		Dim TakenTimeSeconds As Double

		' Get the Cycles/second of the CPU time counter if not retrieved yet
		If m_CyclesPerSecond = 0 AndAlso QueryPerformanceFrequency(m_CyclesPerSecond) = 0 Then
			' This 0 is still stored when the index is in range.
			TakenTimeSeconds = 0
		Else
			' Reterieves the CPU cycle count.  This number will vary based on the
			' make of the CPU.
			QueryPerformanceCounter(CycleCount)

			' "/" on two Longs gives a Double, so fractions are kept. For example, 30,000,000
			' counts at 10,000,000 per second gives 3.0 seconds. The value is only meaningful as
			' the difference between two readings.
			TakenTimeSeconds = CycleCount / m_CyclesPerSecond
		End If

		' Return the taken time.
		' If the index is outside of the Array, the retrieved value will
		' be discarded.  It is only stored in the array when the index is
		' within the bounds of the array along with the return.
		If (TakeTimeIndex >= 1) And (TakeTimeIndex <= ARRAY_SIZE) Then
			' The indexed time is stored in TakenTime()
			TakenTime(TakeTimeIndex) = TakenTimeSeconds
		End If

		Return TakenTimeSeconds

	End Function


End Module
