' Declares the address ranges of a battery-backed SRAM and the P/Invoke entry points of a native
' DLL that reads status, digital and limit I/O, drives a watchdog and a 7-segment output, and
' reads and writes that SRAM. Each Alias gives the DLL's exported name; the decorated ones follow
' the stdcall form, where the number after @ is the byte count of the arguments. Callers get
' results either through the Integer return value or through ByRef arguments the native side fills
' in. The module itself imposes no call order.
Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices

Module Module1

	'/*******************************************************************
	'	 DEFINITION
	'********************************************************************/
	Public Const FCSRAM_USER_START As Integer = &H0                             ' Start address of the user-SRAM-area 
	''' <summary>
	''' The user area spans &amp;H0 to &amp;H1FFFF, which is 131072 bytes, or 4096 records of
	''' FCSRAM_RECORD_SIZE bytes each.
	''' </summary>
	Public Const FCSRAM_USER_END As Integer = &H1FFFF                           ' End address of user-SRAM-area

	Public Const FCSRAM_SYSTEM_START As Integer = &H20000                       ' Start address of the system-SRAM-area
	''' <summary>
	''' The system area is the same size and starts right after the user area.
	''' </summary>
	Public Const FCSRAM_SYSTEM_END As Integer = &H3FFFF                         ' End address of system-SRAM-area

	Public Const FCSRAM_FREE_START As Integer = &H40000                         ' Start address of the free-SRAM-area
	''' <summary>
	''' The free area covers &amp;H7FDFF - &amp;H40000 + 1 = &amp;H3FE00 = 261632 bytes, which is
	''' 8176 records of 32 bytes.
	''' </summary>
	Public Const FCSRAM_FREE_END As Integer = &H7FDFF                           ' End address of free-SRAM-area

	' FASTECアラームログのログ1件のサイズは32byte
	Public Const FCSRAM_RECORD_SIZE As Integer = &H20                           ' FASTEC alarm-log-SRAM-area,1 record size

	'/*******************************************************************
	'    TYPEDEF
	' *******************************************************************/
#Region "FCRAS Status Structure"

	''' <summary>
	''' Sequential layout with only Byte fields gives a 6-byte block with no padding, so the native
	''' side can fill it in place when it is passed ByRef to fcrasGetStatus.
	''' </summary>
	<StructLayout(LayoutKind.Sequential)> Structure FCRAS_STATUS
		Public Status1 As Byte
		Public Status2 As Byte
		Public Status3 As Byte
		Public Status4 As Byte
		Public Status5 As Byte
		Public Status6 As Byte                                 ' PA, PCI-2209
	End Structure

	''' <summary>
	''' This is the 9-byte variant for fcrasGetStatusX009; its first six fields have the same order
	''' as FCRAS_STATUS.
	''' </summary>
	<StructLayout(LayoutKind.Sequential)> Structure FCRAS_STATUSX009
		Public Status1 As Byte
		Public Status2 As Byte
		Public Status3 As Byte
		Public Status4 As Byte
		Public Status5 As Byte
		Public Status6 As Byte                                 ' PA, PCI-2209
		Public Status7 As Byte
		Public Status8 As Byte
		Public Status9 As Byte
	End Structure
#End Region


	' /*******************************************************************
	'     FUNCTION DECLARE
	' ********************************************************************/
	' *** Support Function ***
	Declare Function fcsoftrasOpen _
	   Lib "FcSrasapiP.dll" Alias "fcsoftrasOpenP" _
		() As Integer

	Declare Function fcsoftrasClose _
	   Lib "FcSrasapiP.dll" Alias "fcsoftrasCloseP" _
		() As Integer

	Declare Function fcrasRegisterAlarmApWindow _
	   Lib "FcSrasapiP.dll" Alias "_fcrasRegisterAlarmApWindowP@4" _
	  (ByVal hWnd As Integer) As Integer

	Declare Function fcrasUnregisterAlarmApWindow _
	 Lib "FcSrasapiP.dll" Alias "_fcrasUnregisterAlarmApWindowP@0" _
	   () As Integer

	Declare Function fcrasResetAndStartWDT _
   		Lib "FcSrasapiP.dll" Alias "_fcrasResetAndStartWDTP@4" _
	   (ByVal dwWdtTimerValue As Integer) As Integer

	Declare Function fcrasStopWDT _
	   Lib "FcSrasapiP.dll" Alias "_fcrasStopWDTP@0" _
	   () As Integer

	' *** Base Function ***
	Declare Function fcrasGetStatus _
		Lib "FcSrasapiP.dll" Alias "_fcrasGetStatusP@4" _
	   (ByRef lpbyRasStatus As FCRAS_STATUS) As Integer

	Declare Function fcrasDigitalIn _
		Lib "FcSrasapiP.dll" Alias "_fcrasDigitalInP@4" _
	   (ByRef byDigitalInData As Byte) As Integer

	Declare Function fcrasDigitalOut _
		Lib "FcSrasapiP.dll" Alias "_fcrasDigitalOutP@4" _
	   (ByVal byDigitalOutData As Byte) As Integer

	Declare Function fcras7SegmentOut _
		Lib "FcSrasapiP.dll" Alias "_fcras7SegmentOutP@4" _
	   (ByVal by7SegmentData As Byte) As Integer

	Declare Function fcrasGetStatusX009 _
	  Lib "FcSrasapiP.dll" Alias "_fcrasGetStatusX009P@4" _
	    (ByRef lpbyRasStatus As FCRAS_STATUSX009) As Integer

	Declare Function fcrasExtLimitOut _
	  Lib "FcSrasapiP.dll" Alias "_fcrasExtLimitOutP@4" _
	   (ByVal byExtLimitData As Byte) As Integer

	Declare Function fcrasIntLimitOut _
	  Lib "FcSrasapiP.dll" Alias "_fcrasIntLimitOutP@4" _
	  (ByVal byIntLimitData As Byte) As Integer

	Declare Function fcrasGetExtLimit _
	  Lib "FcSrasapiP.dll" Alias "_fcrasGetExtLimitP@4" _
	  (ByRef byExtLimitData As Byte) As Integer

	Declare Function fcrasGetIntLimit _
	  Lib "FcSrasapiP.dll" Alias "_fcrasGetIntLimitP@4" _
	  (ByRef byIntLimitData As Byte) As Integer

	' *** SRAM Function ***
	Declare Function fcrasSRAMWrite _
 		Lib "FcSrasapiP.dll" Alias "_fcrasSRAMWriteP@4" _
   		(ByRef lpByWriteData As Byte) As Integer

	Declare Function fcrasSRAMRead _
 		Lib "FcSrasapiP.dll" Alias "_fcrasSRAMReadP@12" _
   		(ByVal dwOffset As Integer, _
   		ByRef lpbyDate As Byte, _
	    ByRef lpbyReadData As Byte) As Integer

	Declare Function fcrasSRAMGetUserCurrent _
		Lib "FcSrasapiP.dll" Alias "_fcrasSRAMGetUserCurrentP@4" _
	    (ByRef lpdwOffset As Integer) As Integer

	Declare Function fcrasSRAMGetSystemCurrent _
		Lib "FcSrasapiP.dll" Alias "_fcrasSRAMGetSystemCurrentP@4" _
	    (ByRef lpdwOffset As Integer) As Integer

	''' <summary>
	''' Size travels separately from the buffer, so a buffer passed through its first element must
	''' hold at least Size bytes.
	''' </summary>
	Declare Function fcrasSRAMReadPhy _
		Lib "FcSrasapiP.dll" Alias "_fcrasSRAMReadPhyP@12" _
	    (ByVal Offset As Integer, _
	    ByRef SramData As Byte, _
	    ByVal Size As Integer) As Integer

	Declare Function fcrasSRAMWritePhy _
  		Lib "FcSrasapiP.dll" Alias "_fcrasSRAMWritePhyP@12" _
    	(ByVal Offset As Integer, _
    	ByRef SramData As Byte, _
     	ByVal Size As Integer) As Integer

	Declare Function fcrasSRAMInit _
  		Lib "FcSrasapiP.dll" Alias "_fcrasSRAMInitP@4" _
    	(ByVal wMode As Short) As Integer
End Module
