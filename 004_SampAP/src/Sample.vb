' The sample's start: opens the board, calls each declaration of Module1 once, prints what each
' returned, and closes. What it sends comes from what it read.
Module Sample
	Sub Main()
		' The Byte and Integer variables receive what the board reports, and din, once read, is
		' sent back out unchanged to the digital, seven-segment and limit outputs.
		Dim din, extLimit, intLimit As Byte, userCur, sysCur As Integer
		Dim status As FCRAS_STATUS, statusX As FCRAS_STATUSX009
		Console.WriteLine("fcsoftrasOpen: {0}", fcsoftrasOpen())
		Console.WriteLine("fcrasGetStatus: {0} {1:X2} {2:X2} {3:X2} {4:X2} {5:X2} {6:X2}", fcrasGetStatus(status), _
			status.Status1, status.Status2, status.Status3, status.Status4, status.Status5, status.Status6)
		With statusX
			Console.WriteLine("fcrasGetStatusX009: {0} {1:X2} {2:X2} {3:X2} {4:X2} {5:X2} {6:X2} {7:X2} {8:X2} {9:X2}", _
				fcrasGetStatusX009(statusX), .Status1, .Status2, .Status3, .Status4, .Status5, .Status6, .Status7, .Status8, .Status9)
		End With
		Console.WriteLine("fcrasDigitalIn: {0} {1:X2}", fcrasDigitalIn(din), din)
		' In these lines {0} is the call's return code and {1} is the byte that was sent.
		Console.WriteLine("fcrasDigitalOut({1:X2}): {0}", fcrasDigitalOut(din), din)
		Console.WriteLine("fcras7SegmentOut({1:X2}): {0}", fcras7SegmentOut(din), din)
		Console.WriteLine("fcrasExtLimitOut({1:X2}): {0}", fcrasExtLimitOut(din), din)
		Console.WriteLine("fcrasIntLimitOut({1:X2}): {0}", fcrasIntLimitOut(din), din)
		Console.WriteLine("fcrasGetExtLimit: {0} {1:X2}", fcrasGetExtLimit(extLimit), extLimit)
		Console.WriteLine("fcrasGetIntLimit: {0} {1:X2}", fcrasGetIntLimit(intLimit), intLimit)
		Console.WriteLine("fcrasResetAndStartWDT(60): {0}", fcrasResetAndStartWDT(60))
		Console.WriteLine("fcrasStopWDT: {0}", fcrasStopWDT())
		' The window exists only to supply a handle for the alarm registration, and it is
		' unregistered before Using disposes the window.
		Using wnd As New System.Windows.Forms.Form
			Console.WriteLine("fcrasRegisterAlarmApWindow({1}): {0}", fcrasRegisterAlarmApWindow(wnd.Handle.ToInt32()), wnd.Handle)
			Console.WriteLine("fcrasUnregisterAlarmApWindow: {0}", fcrasUnregisterAlarmApWindow())
		End Using

		' The record's bytes follow din upward and wrap through And &HFF, so a din of &HFE fills
		' FE, FF, 00, 01 and so on.
		Dim record(FCSRAM_RECORD_SIZE - 1) As Byte, readBack(FCSRAM_RECORD_SIZE - 1) As Byte, dateBytes(7) As Byte
		For i As Integer = 0 To record.Length - 1
			record(i) = CByte((din + i) And &HFF)
		Next
		' The user offset is read before the write because the record lands where the offset
		' stood, so reading at userCur returns it together with its date bytes.
		Console.WriteLine("fcrasSRAMGetUserCurrent: {0} {1:X}", fcrasSRAMGetUserCurrent(userCur), userCur)
		Console.WriteLine("fcrasSRAMWrite: {0} {1}", fcrasSRAMWrite(record(0)), BitConverter.ToString(record))
		Console.WriteLine("fcrasSRAMRead({1:X}): {0} {2} at {3}", fcrasSRAMRead(userCur, dateBytes(0), readBack(0)), userCur, _
			BitConverter.ToString(readBack), BitConverter.ToString(dateBytes))
		' Reading both offsets again after the write shows how far one record moved them.
		Console.WriteLine("fcrasSRAMGetUserCurrent: {0} {1:X}", fcrasSRAMGetUserCurrent(userCur), userCur)
		Console.WriteLine("fcrasSRAMGetSystemCurrent: {0} {1:X}", fcrasSRAMGetSystemCurrent(sysCur), sysCur)

		Dim free(7) As Byte
		' The free area is read before it is written, so the printout shows whatever an earlier
		' run left there.
		Console.WriteLine("fcrasSRAMReadPhy({1:X}): {0} {2} (from before)", fcrasSRAMReadPhy(FCSRAM_FREE_START, free(0), free.Length), _
			FCSRAM_FREE_START, BitConverter.ToString(free))
		' The record's date bytes are what gets stored in the free area.
		Console.WriteLine("fcrasSRAMWritePhy({1:X}): {0} {2}", fcrasSRAMWritePhy(FCSRAM_FREE_START, dateBytes(0), dateBytes.Length), _
			FCSRAM_FREE_START, BitConverter.ToString(dateBytes))
		Console.WriteLine("fcrasSRAMInit(0): {0}", fcrasSRAMInit(0))
		Console.WriteLine("fcsoftrasClose: {0}", fcsoftrasClose())
	End Sub
End Module
