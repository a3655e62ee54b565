' Shows readings from the FcSrasapiP.dll sensor library: three temperatures and the state of five
' fans. Load opens the library, fills the fan label array and the label prefixes, shows readings
' at once, then starts Timer1 to refresh them every 10 seconds. Closing the form closes the
' library. If any read fails, it shows "NG" and turns the timer off, so polling stops until the
' form is opened again.
#Region "Imports の操作"
	Imports System.Runtime.InteropServices
#End Region

Friend Class frmTempFan
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each call's result is compared with FCSRASAPI_SUCCESS (0). The buffer routines fill the Byte
    ''' array passed ByRef.
    ''' </summary>
    Private Declare Function fcsoftrasOpen Lib "FcSrasapiP.dll" Alias "fcsoftrasOpenP" ( ) As Integer
    Private Declare Function fcsoftrasClose Lib "FcSrasapiP.dll" Alias "fcsoftrasCloseP" ( ) As Integer
    Private Declare Function fcsoftrasGetTemp Lib "FcSrasapiP.dll" Alias "fcsoftrasGetTempP" (<MarshalAs(UnmanagedType.SafeArray)> ByRef buff() As Byte) As Integer
    Private Declare Function fcsoftrasGetFan Lib "FcSrasapiP.dll" Alias "fcsoftrasGetFanP" (<MarshalAs(UnmanagedType.SafeArray)> ByRef buff() As Byte) As Integer
    Private Declare Function fcsoftrasGetFanInf Lib "FcSrasapiP.dll" Alias "fcsoftrasGetFanInfP" (<MarshalAs(UnmanagedType.SafeArray)> ByRef buff() As Byte) As Integer

#Region "変数宣言"
    '定数
    Const FCSRASAPI_SUCCESS As Short = 0
	Const FCSRASAPI_DRVERR As Short = 1
    '変数
	Dim strFan(4) As String             'ラベル名
	''' <summary>
	''' Lets subSetFan reach the five fan labels by index 0 to 4, so it must be filled before the
	''' first subSetFan call.
	''' </summary>
	Dim lblFanAry() As Label
#End Region

	Private Sub frmTempFan_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
#Region "フォームの初期設定"
        '--------------------------------------------------------------
        '   フォームの初期設定
        '--------------------------------------------------------------
		ReDim lblFanAry(4)
		' These labels must be in place before the subSetFan call below, or indexing lblFanAry
		' would hit Nothing.
		lblFanAry(0) = _lblFan_0
		lblFanAry(1) = _lblFan_1
		lblFanAry(2) = _lblFan_2
		lblFanAry(3) = _lblFan_3
		lblFanAry(4) = _lblFan_4

		'ドライブの現在フォルダをこのアプリの起動フォルダにする
        ChDrive(System.Windows.Forms.Application.StartupPath)
		' Makes relative paths resolve against the application's folder instead of wherever it was
		' launched from.
		ChDir(System.Windows.Forms.Application.StartupPath)
#End Region
#Region "センサーを使えるようにする"
        '--------------------------------------------------------------
        '   センサーを使えるようにする
        '--------------------------------------------------------------
		Call fcsoftrasOpen()
        'FAN個数分ラベル設定
        strFan(0) = "FAN1 :"
        strFan(1) = "FAN2 :"
		strFan(2) = "FAN3 :"
		strFan(3) = "FAN4 :"
		strFan(4) = "FAN5 :"
#End Region
#Region "TEMP/FAN状態表示"
        '--------------------------------------------------------------
        '   TEMP/FAN状態表示
        '--------------------------------------------------------------
		Call subSetTemp()
		' The first readings appear straight away instead of after the first 10-second tick.
		Call subSetFan()
#End Region
#Region "タイマー開始"
        '--------------------------------------------------------------
        '   タイマー開始
        '--------------------------------------------------------------
		Timer1.Interval = 10000
		' 10000 ms gives one refresh every 10 seconds.
		Timer1.Enabled = True
#End Region
	End Sub

	''' <summary>
	''' Pairs with the fcsoftrasOpen call in Load.
	''' </summary>
	Private Sub frmTempFan_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
#Region "センサーを使えなくする"
        '--------------------------------------------------------------
        '   センサーを使えなくする
        '--------------------------------------------------------------
		Call fcsoftrasClose()
#End Region
	End Sub

	Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
#Region "TEMP/FAN状態表示"
        '--------------------------------------------------------------
        '   TEMP/FAN状態表示
        '--------------------------------------------------------------
		Call subSetTemp()
		Call subSetFan()
#End Region
	End Sub

	Private Sub subSetTemp()
#Region "温度表示"
        '--------------------------------------------------------------
        '   温度取得          
        '--------------------------------------------------------------
        '戻り値 温度
        '  buff(2) : CPU温度
        '  buff(3) : 機内温度
        '  buff(4) : 外部端子温度
        '--------------------------------------------------------------
		Dim Temp(5) As Byte
		Dim ret As Short
        ' Temp has six bytes (indices 0 to 5). Only bytes 2, 3 and 4 are shown, as plain numbers.
        ret = fcsoftrasGetTemp(Temp)
        If FCSRASAPI_SUCCESS = ret Then
            lblTemp1.Text = "CPU   :" & Temp(2)
            lblTemp2.Text = "INT   :" & Temp(3)
            lblTemp3.Text = "EXT   :" & Temp(4)
        Else
            lblTemp1.Text = "NG"
            lblTemp2.Text = "NG"
            lblTemp3.Text = "NG"
			' Nothing turns the timer back on, so a single failure ends refreshing.
			Timer1.Enabled = False
		End If
#End Region
	End Sub

	Private Sub subSetFan()
#Region "FAN状態表示"
        '--------------------------------------------------------------
        '   fan状態取得          
        '--------------------------------------------------------------
        '戻り値 回転速度
        '  buff(0) : 有り(0x01)
        '  buff(1) : 無し(0x00)
        '--------------------------------------------------------------
        Dim byFan As Byte() = New Byte(0) {}
		' Holds two bytes per fan, low byte first. Fan i uses bytes 2i+2 and 2i+3, so fan 5 (i=4)
		' uses bytes 10 and 11, the last ones.
		Dim bySpeed As Byte() = New Byte(11) {}
		Dim ret As Short
		Dim i As Short

        ' Speeds are read only after the fan-presence read succeeds.
        ret = fcsoftrasGetFanInf(byFan)
        If FCSRASAPI_SUCCESS = ret Then
            ret = fcsoftrasGetFan(bySpeed)
            If FCSRASAPI_SUCCESS = ret Then
                For i = 0 To 4
                    ' Bit i of byFan(0) marks fan i as present. For example, 5 (binary 101) gives
                    ' speeds for FAN1 and FAN3 and "None" for the others.
                    If byFan(0) And (2 ^ i) Then
                        ' For example, low byte 32 and high byte 3 give 32 + 3*256 = 800.
                        lblFanAry(i).Text = strFan(i) & (bySpeed(i * 2 + 2) + bySpeed(i * 2 + 3) * 256)
				Else
                        lblFanAry(i).Text = strFan(i) & "None"
                    End If
                Next i
            Else
                ' Only the first fan label shows NG. The other labels keep their earlier text.
                lblFanAry(0).Text = "NG"
                Timer1.Enabled = False
            End If
        Else
            lblFanAry(0).Text = "NG"
            Timer1.Enabled = False
        End If

#End Region
	End Sub
End Class
