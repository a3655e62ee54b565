' These tests call Module1's declarations and check their return codes, the values they read, or
' the lines they leave in the board file. Before each test the base class gives that file a fresh
' folder. Inputs come from key=value lines that the test writes, and outputs show up as lines in
' the same file. The last test writes no file, so every call has no board to use and returns 1.
Imports SampAP.Module1

' SampAP's declarations, called as its example calls them, through the stand-in and SampAP.exe.config.
<TestFixture>
Public Class SampAPTests
	Inherits BoardTest

	<Test> Public Sub OpensAndReadsBothStatusForms()
		' The status line holds nine values; the six-field form gets the first six and the X009
		' form gets all nine.
		WriteBoard("status=1,2,3,4,5,6,7,8,9")
		Dim status As FCRAS_STATUS, statusX As FCRAS_STATUSX009
		Assert.AreEqual(0, fcsoftrasOpen())
		Assert.AreEqual(0, fcrasGetStatus(status))
		Assert.AreEqual(6, status.Status6)
		Assert.AreEqual(0, fcrasGetStatusX009(statusX))
		Assert.AreEqual(9, statusX.Status9)
		Assert.AreEqual(0, fcsoftrasClose())
	End Sub

	<Test> Public Sub EchoesDigitalInputToOutputAndSevenSegment()
		WriteBoard("din=0x5A")
		Dim din As Byte
		Assert.AreEqual(0, fcrasDigitalIn(din))
		Assert.AreEqual(0, fcrasDigitalOut(din))
		Assert.AreEqual(0, fcras7SegmentOut(din))
		' Outputs are written back to the board file as 0x followed by two uppercase hex digits.
		Assert.That(BoardLines(), Does.Contain("dout=0x5A").And.Contain("seg7=0x5A"))
	End Sub

	<Test> Public Sub ReadsBackTheLimitsSent()
		' Only din is given here, so the limits read back can only be the ones just sent.
		WriteBoard("din=0")
		Dim ext, int As Byte
		Assert.AreEqual(0, fcrasExtLimitOut(&H33))
		Assert.AreEqual(0, fcrasIntLimitOut(&H44))
		Assert.AreEqual(0, fcrasGetExtLimit(ext))
		Assert.AreEqual(0, fcrasGetIntLimit(int))
		Assert.AreEqual(&H33, ext)
		Assert.AreEqual(&H44, int)
	End Sub

	<Test> Public Sub WatchdogAndAlarmWindowShowInTheBoardFile()
		WriteBoard("din=0")
		Assert.AreEqual(0, fcrasResetAndStartWDT(60))
		Assert.AreEqual(0, fcrasRegisterAlarmApWindow(1234))
		Assert.That(BoardLines(), Does.Contain("wdt=60").And.Contain("alarmwnd=1234"))
		Assert.AreEqual(0, fcrasStopWDT())
		Assert.AreEqual(0, fcrasUnregisterAlarmApWindow())
		' Stopping the watchdog and unregistering the window each write 0 to their line.
		Assert.That(BoardLines(), Does.Contain("wdt=0").And.Contain("alarmwnd=0"))
	End Sub

	<Test> Public Sub LogRecordIsReadBackWithItsTimeWhereTheOffsetStood()
		' Writing one record moves both offsets on by &H20: user goes from &H40 to &H60, and
		' system from &H20040 to &H20060.
		WriteBoard("usercur=0x40", "syscur=0x20040")
		Dim record(FCSRAM_RECORD_SIZE - 1) As Byte, readBack(FCSRAM_RECORD_SIZE - 1) As Byte, dateBytes(7) As Byte
		Dim userCur, sysCur As Integer
		For i As Integer = 0 To record.Length - 1
			record(i) = CByte(i + 1)
		Next
		Assert.AreEqual(0, fcrasSRAMGetUserCurrent(userCur))
		Assert.AreEqual(0, fcrasSRAMWrite(record(0)))
		Assert.AreEqual(0, fcrasSRAMRead(userCur, dateBytes(0), readBack(0)))
		Assert.AreEqual(record, readBack)
		' The first two date bytes hold the year with the low byte first, so the year is byte 0
		' plus 256 times byte 1.
		Assert.AreEqual(Date.Now.Year, dateBytes(0) + dateBytes(1) * 256)
		Assert.AreEqual(0, fcrasSRAMGetUserCurrent(userCur))
		Assert.AreEqual(0, fcrasSRAMGetSystemCurrent(sysCur))
		Assert.AreEqual(&H60, userCur)
		Assert.AreEqual(&H20060, sysCur)
	End Sub

	<Test> Public Sub FreeAreaLastsAndInitClearsTheLog()
		WriteBoard("din=0")
		Dim bytes() As Byte = {1, 2, 3, 4}, readBack(3) As Byte, record(FCSRAM_RECORD_SIZE - 1) As Byte, dateBytes(7) As Byte
		Dim userCur As Integer
		Assert.AreEqual(0, fcrasSRAMWritePhy(FCSRAM_FREE_START, bytes(0), bytes.Length))
		record(0) = 9
		Assert.AreEqual(0, fcrasSRAMWrite(record(0)))
		' Init comes after a write to both areas; the free area must keep its bytes while the log
		' is emptied.
		Assert.AreEqual(0, fcrasSRAMInit(0))
		Assert.AreEqual(0, fcrasSRAMReadPhy(FCSRAM_FREE_START, readBack(0), readBack.Length))
		Assert.AreEqual(bytes, readBack)
		Assert.AreEqual(0, fcrasSRAMGetUserCurrent(userCur))
		Assert.AreEqual(FCSRAM_USER_START, userCur)
		' Once the log is empty, the record at the user start reads as zero.
		Assert.AreEqual(0, fcrasSRAMRead(FCSRAM_USER_START, dateBytes(0), record(0)))
		Assert.AreEqual(0, record(0))
	End Sub

	<Test> Public Sub RefusesAnSramRangePastItsEnd()
		WriteBoard("din=0")
		Dim bytes(7) As Byte
		' Eight bytes starting three before FCSRAM_FREE_END run past the end, so any nonzero code
		' passes.
		Assert.AreNotEqual(0, fcrasSRAMWritePhy(FCSRAM_FREE_END - 3, bytes(0), bytes.Length))
	End Sub

	<Test> Public Sub EveryCallFailsWithoutBoard()
		Dim status As FCRAS_STATUS, din As Byte
		Assert.AreEqual(1, fcsoftrasOpen())
		Assert.AreEqual(1, fcrasGetStatus(status))
		Assert.AreEqual(1, fcrasDigitalIn(din))
		Assert.AreEqual(1, fcrasDigitalOut(din))
		Assert.AreEqual(1, fcrasResetAndStartWDT(60))
		' din serves as a one-byte buffer here.
		Assert.AreEqual(1, fcrasSRAMWritePhy(FCSRAM_FREE_START, din, 1))
	End Sub
End Class
