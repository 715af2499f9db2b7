' Polls a native hardware-monitoring DLL and shows CPU and system temperatures and up to five fan
' speeds in labels. Load opens the DLL session, builds the label array and fan prefixes, reads
' once, then a ten-second timer repeats both reads. Closing the form closes the session. Any
' failed read writes "NG" and turns the timer off, which stops polling.
Partial Friend Class frmTempFan
	Inherits System.Windows.Forms.Form

	<System.STAThread()> Public Shared Sub Main()
		Application.Run(New frmTempFan())
	End Sub

	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	
	
	'パラメータ変数宣言 (SRASHWAPI)
	Private Const FCSRASAPI_SUCCESS As Short = 0
	Private Const FCSRASAPI_DRVERR As Short = 1
	
	'DLL関数宣言 (SRASAPI)
	Private Declare Function fcsoftrasOpen Lib "FcSrasapiP.dll" Alias "fcsoftrasOpenP" () As Integer
	Private Declare Function fcsoftrasClose Lib "FcSrasapiP.dll" Alias "fcsoftrasCloseP" () As Integer
	Private Declare Function fcsoftrasGetTemp Lib "FcSrasapiP.dll" Alias "fcsoftrasGetTempP" (ByRef buff() As Byte) As Integer
	Private Declare Function fcsoftrasGetFan Lib "FcSrasapiP.dll" Alias "fcsoftrasGetFanP" (ByRef buff() As Byte) As Integer
	Private Declare Function fcsoftrasGetFanInf Lib "FcSrasapiP.dll" Alias "fcsoftrasGetFanInfP" (ByRef  buff() As Byte) As Integer
	
	'フォームのロード
	Private lblFanAry() As System.Windows.Forms.Label
	Private Sub frmTempFan_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		ReDim lblFanAry(4)
		lblFanAry(0) = _lblFan_0
		lblFanAry(1) = _lblFan_1
		lblFanAry(2) = _lblFan_2
		lblFanAry(3) = _lblFan_3
		lblFanAry(4) = _lblFan_4
		
		ChDrive(Application.StartupPath)
		ChDir(Application.StartupPath)
		
		'データの取り出し
		fcsoftrasOpen()
		
		strFan(0) = "FAN1 :"
		strFan(1) = "FAN2 :"
		strFan(2) = "FAN3 :"
		strFan(3) = "FAN4 :"
		strFan(4) = "FAN5 :"
		
		'初期データの取得
		Call subSetTemp()
		Call subSetFan()
		
		'タイマーの時間を10秒に設定
		Timer1.Interval = 10000
		'タイマーをスタート
		Timer1.Enabled = True
	End Sub
	
	
	Private Sub frmTempFan_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
		fcsoftrasClose()
	End Sub
	
	
	'タイマーイベント
	Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
		Call subSetTemp()
		Call subSetFan()
	End Sub
	
	'Tempデータ取得
	Private Sub subSetTemp()
		Dim iRtn As Short
		Dim buff(3) As Byte
		iRtn = fcsoftrasGetTemp(buff)
		If iRtn = FCSRASAPI_SUCCESS Then
			' Only bytes 2 and 3 of the four-byte buffer are shown, as the CPU and system values.
			lblTemp1.Text = "CPU   :" & buff(2)
			lblTemp2.Text = "SYSTEM:" & buff(3)
		Else
			lblTemp1.Text = "NG"
			lblTemp2.Text = "NG"
			Timer1.Enabled = False
		End If
	End Sub
	
	''' <summary>
	''' Holds the label prefixes for fan indexes 0 to 4. They are filled in Load before the first
	''' read.
	''' </summary>
	Dim strFan(4) As String
	'Fanデータの取得
	Private Sub subSetFan()
		
		Dim iRtn As Short
		Dim buff(10) As Byte
		Dim buff1(0) As Byte
		Dim i As Short
		
		iRtn = fcsoftrasGetFanInf(buff1) 'Fan数の取得
		If iRtn = FCSRASAPI_SUCCESS Then
			iRtn = fcsoftrasGetFan(buff)
			If iRtn = FCSRASAPI_SUCCESS Then
				For i = 0 To 4
					' Bit i of the mask byte marks fan i as present. For example, a mask of 5
					' (binary 101) shows speeds for indexes 0 and 2 and "None" for the rest.
					If buff1(0) And 2 ^ i Then
						'Fanの回転数を取得してセット
						lblFanAry(i).Text = strFan(i) & (buff(i * 2 + 1) + buff(i * 2 + 2) * 256)
					Else
						lblFanAry(i).Text = strFan(i) & "None"
					End If
				Next 
			Else
				' Only the first fan label shows "NG", so the other labels keep their previous
				' text.
				lblFanAry(0).Text = "NG"
				Timer1.Enabled = False
			End If
		Else
			lblFanAry(0).Text = "NG"
			Timer1.Enabled = False
		End If
	End Sub
End Class
