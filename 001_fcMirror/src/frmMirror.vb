' Shows the mirroring state of a drive set on a form, polling a native status library every 30
' seconds. Load opens the library session, calls subSetMirrorState once and starts Timer1, whose
' Tick repeats that call; Closed ends the session, so the status queries fall between the open and
' close calls. subSetMirrorState reads a four-byte status buffer for the primary master and maps
' its second byte to a label text and three coloured indicators. For copy states it also asks the
' library for a percentage. The upgrade-support region keeps one shared default instance of the
' form, built on demand or taken from the form that Main starts.
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility.VB6
Friend Class frmMirror
	Inherits System.Windows.Forms.Form
#Region "Upgrade Support "
	''' <summary>
	''' Shared default instance handed out by DefInstance; it is either the form started by Main or
	''' one built on demand, and it is rebuilt once disposed.
	''' </summary>
	Private Shared m_vb6FormDefInstance As frmMirror
	''' <summary>
	''' True only while DefInstance's getter is running New frmMirror, so the constructor registers
	''' itself as the default instance without relying on the entry-point type check.
	''' </summary>
	Private Shared m_InitializingDefInstance As Boolean
    ''' <summary>
    ''' Windows Forms needs the UI thread in a single-threaded apartment for COM-based features such
    ''' as the clipboard and common dialogs. Application.Run shows the form and pumps messages until
    ''' it closes, so Main returns only after the window is gone.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New frmMirror)
    End Sub
    Public Shared Property DefInstance() As frmMirror
        Get
            ' Creates the form when there is none or the previous one was disposed, for example
            ' after the user closed it, so callers never get a disposed form back.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                ' The flag brackets the constructor call: New reads it and stores itself in
                ' m_vb6FormDefInstance, and the assignment on the next line stores the same object
                ' again.
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmMirror
                m_InitializingDefInstance = False
            End If
            ' Assigning to the property name sets the getter's return value.
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmMirror)
            ' Assigning Nothing clears the default instance, and the next Get then builds a fresh
            ' form.
            m_vb6FormDefInstance = Value
        End Set
    End Property

    ''' <summary>
    ''' A new form becomes the default instance only if none exists yet and either DefInstance is
    ''' creating it or its type declares the assembly's entry point. With Main in this class, the
    ''' form passed to Application.Run takes that role. Later instances leave the shared field
    ''' untouched.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                ' Assembly.EntryPoint is Nothing when the assembly has no entry point, so reading
                ' DeclaringType would throw. The empty Catch discards any such exception, and the
                ' form is then not registered.
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If

                Catch
                End Try
            End If
        End If

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
#End Region
#Region "API Declarations"
    'このフォルダにあるdefine.hの値と同等の物を定義しています
    Private Const FCSRASAPI_SUCCESS As Short = 0
    ''' <summary>
    ''' Every result other than FCSRASAPI_SUCCESS is handled alike in subSetMirrorState, so this
    ''' value gets no branch of its own.
    ''' </summary>
    Private Const FCSRASAPI_DRVERR As Short = 1

    ''' <summary>
    ''' These are the DriveNum identifiers from the header: &amp;H10, &amp;H20, &amp;H30 and
    ''' &amp;H40. The calls in this form only pass HDDSTS_PRI_MAS, the primary master.
    ''' </summary>
    Private Const HDDSTS_PRI_MAS As Short = 16
    Private Const HDDSTS_PRI_SRV As Short = 32
    Private Const HDDSTS_SEC_MAS As Short = 48
    Private Const HDDSTS_SEC_SRV As Short = 64

    Private Const HDDSTS_MRR_DRV1 As Short = 1
    Private Const HDDSTS_MRR_DRV2 As Short = 2

    ''' <summary>
    ''' Bit masks for Buff(0), as listed in the header below: bit 0 (1) flags a SMART error, bit 6
    ''' (64) a connected drive and bit 7 (128) a mirror-capable part. subSetMirrorState decides from
    ''' Buff(1) alone.
    ''' </summary>
    Private Const HDDCONN_SMARTERR_BIT As Byte = 1
    Private Const HDDCONN_CONNECT_BIT As Byte = 64
    Private Const HDDCONN_MIRROR_BIT As Byte = 128

    '以下HDDSTS_MIRはHDDSTSのbit0,1が1の時有効
    Private Const HDDSTS_NORMAL As Byte = 0
    ''' <summary>
    ''' Buff(1) codes are grouped by their high hex digit. &amp;H1x are drive errors, &amp;H2x
    ''' copies running, &amp;H3x copies skipped, and &amp;H4x a copy running while a drive has
    ''' failed. For example, 16 is &amp;H10 for drive 1, and 35 is &amp;H23, HDDSTS_RECON_4.
    ''' </summary>
    Private Const HDDSTS_ERR_DRV1 As Byte = 16
    Private Const HDDSTS_ERR_DRV2 As Byte = 17
    Private Const HDDSTS_ERR_DRV3 As Byte = 18
    Private Const HDDSTS_ERR_DRV12 As Byte = 19
    Private Const HDDSTS_ERR_DRV13 As Byte = 20
    Private Const HDDSTS_ERR_DRV23 As Byte = 21
    Private Const HDDSTS_RECON_1 As Byte = 32
    Private Const HDDSTS_RECON_2 As Byte = 33
    Private Const HDDSTS_RECON_3 As Byte = 34
    Private Const HDDSTS_RECON_4 As Byte = 35
    Private Const HDDSTS_RECON_5 As Byte = 36
    Private Const HDDSTS_RECON_6 As Byte = 37
    Private Const HDDSTS_RECON_7 As Byte = 38
    Private Const HDDSTS_RECON_8 As Byte = 39
    Private Const HDDSTS_RECON_9 As Byte = 40
    Private Const HDDSTS_RECON_SKIP_1 As Byte = 48
    Private Const HDDSTS_RECON_SKIP_2 As Byte = 49
    Private Const HDDSTS_RECON_SKIP_3 As Byte = 50
    Private Const HDDSTS_RECON_SKIP_12 As Byte = 51
    Private Const HDDSTS_RECON_SKIP_13 As Byte = 52
    Private Const HDDSTS_RECON_SKIP_23 As Byte = 53

    ''' <summary>
    ''' Each error-during-copy code pairs one failed drive with a copy between the other two.
    ''' subSetMirrorState therefore shows exactly one red and one orange indicator for each of these
    ''' codes.
    ''' </summary>
    Private Const HDDSTS_ERR_RECON_1 As Byte = 64
    Private Const HDDSTS_ERR_RECON_2 As Byte = 65
    Private Const HDDSTS_ERR_RECON_3 As Byte = 66
    Private Const HDDSTS_ERR_RECON_4 As Byte = 67
    Private Const HDDSTS_ERR_RECON_5 As Byte = 68
    Private Const HDDSTS_ERR_RECON_6 As Byte = 69

    Private Const vbOrange As Integer = 33023

    ''' <summary>
    ''' Alias maps each VB name to the library export ending in P. The Integer result is the 32-bit
    ''' status code that callers compare with FCSRASAPI_SUCCESS.
    ''' </summary>
    Private Declare Function fcsoftrasOpen Lib "FcSrasapiP.dll" Alias "fcsoftrasOpenP" () As Integer
    ''' <summary>
    ''' Ends the session opened by fcsoftrasOpen. It is called from the Closed handler, after the
    ''' last status query of the form.
    ''' </summary>
    Private Declare Function fcsoftrasClose Lib "FcSrasapiP.dll" Alias "fcsoftrasCloseP" () As Integer
    '
    '-------------------------------------------------------------------------------
    '   説明   ビットマップドライブの状態取得 API
    '   形式   Long FcSrasGetMirrorStatus(ByVal DriveNum As Byte, Buff() As Byte) As long
    '   引数   DriveNum        ドライブ識別番号(優先マスタ:0x10 優先スレーブ:0x20 
    '                                           予備マスタ:0x30 予備スレーブ:0x40)
    '          Buff(3)         データ取得用バッファ（サイズは4バイト以上）
    '                          Buff(0)    BIT0  =1:SMART エラー検出
    '                                     BIT6  =1:IDE ドライブ（拡張 IDE）の接続有り 
    '                                           =0:IDE ドライブ（拡張 IDE）の接続無し 
    '                                     BIT7  =1:ミラー対応品 
    '                                           =0:ミラー非対応品 
    '                          Buff(1)    ミラー状態取得とコピー実行
    '                                       HDDSTS_NORMAL          $00 正常
    '                                       HDDSTS_ERR_DRV1        $10 ドライブ１エラー
    '                                       HDDSTS_ERR_DRV2        $11 ドライブ２エラー
    '                                       HDDSTS_ERR_DRV3        $12 ドライブ３エラー
    '                                       HDDSTS_ERR_DRV12       $13 ドライブ１，２エラー
    '                                       HDDSTS_ERR_DRV13       $14 ドライブ１，３エラー
    '                                       HDDSTS_ERR_DRV23       $15 ドライブ２，３エラー
    '                                       HDDSTS_RECON_1         $20 コピー実行中(１<--２,３)
    '                                       HDDSTS_RECON_2         $21 コピー実行中(１-->２,３)
    '                                       HDDSTS_RECON_3         $22 コピー実行中(１<--３)
    '                                       HDDSTS_RECON_4         $23 コピー実行中(１-->３)
    '                                       HDDSTS_RECON_5         $24 コピー実行中(２<--１,３)
    '                                       HDDSTS_RECON_6         $25 コピー実行中(２<--１)
    '                                       HDDSTS_RECON_7         $26 コピー実行中(２<--３)
    '                                       HDDSTS_RECON_8         $27 コピー実行中(２-->１,３)
    '                                       HDDSTS_RECON_9         $28 コピー実行中(３<--１,２)
    '                                       HDDSTS_RECON_SKIP_1    $30 コピースキップ (１<--２,３)
    '                                       HDDSTS_RECON_SKIP_2    $31 コピースキップ (２<--１,３)
    '                                       HDDSTS_RECON_SKIP_3    $32 コピースキップ (３<--１,２)
    '                                       HDDSTS_RECON_SKIP_12   $33 コピースキップ (１,２<--３)
    '                                       HDDSTS_RECON_SKIP_13   $34 コピースキップ (１<--２,３<--２)
    '                                       HDDSTS_RECON_SKIP_23   $35 コピースキップ (１,２<--３)
    '                                       HDDSTS_ERR_RECON_1     $40 エラー中(１)
    '                                       HDDSTS_ERR_RECON_2     $41 エラー中(１)
    '                                       HDDSTS_ERR_RECON_3     $42 エラー中(２)
    '                                       HDDSTS_ERR_RECON_4     $43 エラー中(２)
    '                                       HDDSTS_ERR_RECON_5     $44 エラー中(３)
    '                                       HDDSTS_ERR_RECON_6     $45 エラー中(３)
    '                         Buff(2)   予約
    '                         Buff(3)   予約
    '   戻り   FCSRASAPI_SUCCESS            --- 成功
    '          FCSRASAPI_DRVERR             --- ドライブエラー
    '   備考   デバイスに対して行われたコマンドの終了を待っている状態では、この 
    '          コマンドを実行することは出来ません。コマンドの実行はミラーリン 
    '          グ関連の状態表示のプロセスで行われます。
    Private Declare Function fcsoftrasGetMirrorStatus Lib "FcSrasapiP.dll" Alias "fcsoftrasGetMirrorStatusP" (ByVal DriveNum As Byte, <MarshalAs(UnmanagedType.SafeArray)> ByRef buff() As Byte) As Integer

    '--------------------------------------------------------------------------------
    '   説明   ミラーコピージョブの進み具合を1%単位で取得するAPI
    '   形式   Long fcsoftrasGetMirrorReconProgress(ByVal DriveNum As Byte, buff As Byte) As long
    '   引数   DriveNum             Priマスタドライブ:HDDPRIMASTER,SecマスタドライブHDDSECMASTER
    '          *buff                コピージョブの進み具合(%)
    '   戻り   FCSRASAPI_SUCCESS    --- 成功
    '          FCSRASAPI_DRVERR     --- ドライブエラー
    Private Declare Function fcsoftrasGetMirrorReconProgress Lib "FcSrasapiP.dll" Alias "fcsoftrasGetMirrorReconProgressP" (ByVal DriveNum As Byte, ByRef buff As Byte) As Integer
#End Region
    ''' <summary>
    ''' The setup order matters. The library is opened before the first status query, and that first
    ''' query runs before the timer starts, so the display is filled at once instead of after the
    ''' first 30-second wait.
    ''' </summary>
    Private Sub frmMirror_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        'カレントディレクトリをわかりやすいディレクトリとする
        ChDrive(GetPath)
        ' ChDrive takes the drive letter from the start of the path returned by GetPath, and ChDir
        ' then moves to the path itself, so relative file names resolve against that folder.
        ChDir(GetPath)

        'プロセス起動のためAPI実行
        fcsoftrasOpen()
        subSetMirrorState()

        ' 30000 ms gives the 30-second refresh period. The timer is enabled only after the first
        ' refresh has already run.
        Timer1.Interval = 30000
        Timer1.Enabled = True
    End Sub
    ''' <summary>
    ''' Pairs with fcsoftrasOpen in Load, so the library session spans the life of this form window.
    ''' </summary>
    Private Sub frmMirror_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        fcsoftrasClose()

    End Sub

    ''' <summary>
    ''' Each tick rereads the whole status and caches nothing between calls, so a state change
    ''' appears within about one interval.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        '３０秒ごとにミラー状態を示す
        subSetMirrorState()

    End Sub
    '-------------------------------------------------------------------------------
    '   説明   ミラー状態を示す
    '   形式   subSetMirrorState()
    Private Sub subSetMirrorState()
        ' Dim Buff(3) creates indices 0 to 3, the four bytes the status call requires. A new
        ' buffer is allocated on every call, so no byte survives from the previous query.
        Dim Buff(3) As Byte
        ' Holds the status call's 32-bit result, narrowed to Short. Only zero counts as success.
        Dim rnum As Short
        ' Local, so it starts at zero on every call. It is read only after
        ' fcsoftrasGetMirrorReconProgress reports success, so a failed progress call never puts a
        ' figure into the label.
        Dim progress As Byte
        '現在のミラー状態を取得
        rnum = fcsoftrasGetMirrorStatus(HDDSTS_PRI_MAS, Buff)
        ' Any nonzero result, FCSRASAPI_DRVERR or another code, goes to the Else branch and shows
        ' the no-mirror text. A failing query therefore looks the same as a missing board.
        If rnum = FCSRASAPI_SUCCESS Then
            With lblSmartState
                ' Only Buff(1) decides the display. A value that matches no Case changes nothing,
                ' so the label and indicators keep whatever the previous call or the designer set.
                Select Case Buff(1)
                    ' Lime marks a drive as healthy, and all three indicators are lit here.
                    Case HDDSTS_NORMAL
                        .Text = "Normal"
                        LedDrive1.BackColor = System.Drawing.Color.Lime
                        LedDrive2.BackColor = System.Drawing.Color.Lime
                        LedDrive3.BackColor = System.Drawing.Color.Lime
                    ' For the single- and double-failure codes, each named drive turns red and the
                    ' rest stay lime. Drive 3 appears as ExtDRIVE in the text and uses LedDrive3.
                    Case HDDSTS_ERR_DRV1
                        .Text = "DRIVE1 failure"
                        LedDrive1.BackColor = System.Drawing.Color.Red
                        LedDrive2.BackColor = System.Drawing.Color.Lime
                        LedDrive3.BackColor = System.Drawing.Color.Lime
                    Case HDDSTS_ERR_DRV2
                        .Text = "DRIVE2 failure"
                        LedDrive1.BackColor = System.Drawing.Color.Lime
                        LedDrive2.BackColor = System.Drawing.Color.Red
                        LedDrive3.BackColor = System.Drawing.Color.Lime
                    Case HDDSTS_ERR_DRV3
                        .Text = "ExtDRIVE failure"
                        LedDrive1.BackColor = System.Drawing.Color.Lime
                        LedDrive2.BackColor = System.Drawing.Color.Lime
                        LedDrive3.BackColor = System.Drawing.Color.Red
                    Case HDDSTS_ERR_DRV12
                        .Text = "DRIVE1,DRIVE2 failure"
                        LedDrive1.BackColor = System.Drawing.Color.Red
                        LedDrive2.BackColor = System.Drawing.Color.Red
                        LedDrive3.BackColor = System.Drawing.Color.Lime
                    Case HDDSTS_ERR_DRV13
                        .Text = "ExtDRIVE,DRIVE1 failure"
                        LedDrive1.BackColor = System.Drawing.Color.Red
                        LedDrive2.BackColor = System.Drawing.Color.Lime
                        LedDrive3.BackColor = System.Drawing.Color.Red
                    Case HDDSTS_ERR_DRV23
                        .Text = "ExtDRIVE,DRIVE2 failure"
                        LedDrive1.BackColor = System.Drawing.Color.Lime
                        LedDrive2.BackColor = System.Drawing.Color.Red
                        LedDrive3.BackColor = System.Drawing.Color.Red

                    Case HDDSTS_RECON_1
                        ' The percentage is appended with no separator, so a progress of 45 gives
                        ' "Currently copying(DRIVE1<-DRIVE2)45%". If the progress call fails, the
                        ' same text is shown without a figure. Like the status query, this call
                        ' always passes HDDSTS_PRI_MAS.
                        If FCSRASAPI_SUCCESS = fcsoftrasGetMirrorReconProgress(HDDSTS_PRI_MAS, progress) Then
                            .Text = "Currently copying(DRIVE1<-DRIVE2)" & progress & "%"
                        Else
                            .Text = "Currently copying(DRIVE1<-DRIVE2)"
                        End If
                        ' Orange marks the drive that the label names as the copy target, here
                        ' drive 1, while the source drives stay lime.
                        LedDrive1.BackColor = System.Drawing.Color.Orange
                        LedDrive2.BackColor = System.Drawing.Color.Lime
                        LedDrive3.BackColor = System.Drawing.Color.Lime
                    ' The arrow in the label follows the code: 33 (&H21) reads DRIVE1->DRIVE2, and
                    ' the orange indicator moves to drive 2 as the target.
                    Case HDDSTS_RECON_2
                        If FCSRASAPI_SUCCESS = fcsoftrasGetMirrorReconProgress(HDDSTS_PRI_MAS, progress) Then
                            .Text = "Currently copying(DRIVE1->DRIVE2)" & progress & "%"
                        Else
                            .Text = "Currently copying(DRIVE1->DRIVE2)"
                        End If
                        LedDrive1.BackColor = System.Drawing.Color.Lime
                        LedDrive2.BackColor = System.Drawing.Color.Orange
                        LedDrive3.BackColor = System.Drawing.Color.Lime
                    ' This code and the next three are copies between one main drive and ExtDRIVE.
                    ' Each one shows orange on the drive the arrow points to, for example
                    ' LedDrive1 for ExtDRIVE->DRIVE1 here and LedDrive3 for ExtDRIVE<-DRIVE1 next.
                    Case HDDSTS_RECON_3
                        If FCSRASAPI_SUCCESS = fcsoftrasGetMirrorReconProgress(HDDSTS_PRI_MAS, progress) Then
                            .Text = "Currently copying(ExtDRIVE->DRIVE1)" & progress & "%"
                        Else
                            .Text = "Currently copying(ExtDRIVE->DRIVE1)"
                        End If
                        LedDrive1.BackColor = System.Drawing.Color.Orange
                        LedDrive2.BackColor = System.Drawing.Color.Lime
                        LedDrive3.BackColor = System.Drawing.Color.Lime
                    Case HDDSTS_RECON_4
                        If FCSRASAPI_SUCCESS = fcsoftrasGetMirrorReconProgress(HDDSTS_PRI_MAS, progress) Then
                            .Text = "Currently copying(ExtDRIVE<-DRIVE1)" & progress & "%"
                        Else
                            .Text = "Currently copying(ExtDRIVE<-DRIVE1)"
                        End If
                        LedDrive1.BackColor = System.Drawing.Color.Lime
                        LedDrive2.BackColor = System.Drawing.Color.Lime
                        LedDrive3.BackColor = System.Drawing.Color.Orange
                    Case HDDSTS_RECON_5
                        If FCSRASAPI_SUCCESS = fcsoftrasGetMirrorReconProgress(HDDSTS_PRI_MAS, progress) Then
                            .Text = "Currently copying(ExtDRIVE->DRIVE2)" & progress & "%"
                        Else
                            .Text = "Currently copying(ExtDRIVE->DRIVE2)"
                        End If
                        LedDrive1.BackColor = System.Drawing.Color.Lime
                        LedDrive2.BackColor = System.Drawing.Color.Orange
                        LedDrive3.BackColor = System.Drawing.Color.Lime
                    Case HDDSTS_RECON_6
                        If FCSRASAPI_SUCCESS = fcsoftrasGetMirrorReconProgress(HDDSTS_PRI_MAS, progress) Then
                            .Text = "Currently copying(ExtDRIVE<-DRIVE2)" & progress & "%"
                        Else
                            .Text = "Currently copying(ExtDRIVE<-DRIVE2)"
                        End If
                        LedDrive1.BackColor = System.Drawing.Color.Lime
                        LedDrive2.BackColor = System.Drawing.Color.Lime
                        LedDrive3.BackColor = System.Drawing.Color.Orange
                    ' Codes 38 to 40 copy one source into both other drives. Two indicators
                    ' therefore turn orange, and only the source stays lime.
                    Case HDDSTS_RECON_7
                        If FCSRASAPI_SUCCESS = fcsoftrasGetMirrorReconProgress(HDDSTS_PRI_MAS, progress) Then
                            .Text = "Currently copying(DRIVE1->ExtDRIVE,DRIVE2)" & progress & "%"
                        Else
                            .Text = "Currently copying(DRIVE1->ExtDRIVE,DRIVE2)"
                        End If
                        LedDrive1.BackColor = System.Drawing.Color.Lime
                        LedDrive2.BackColor = System.Drawing.Color.Orange
                        LedDrive3.BackColor = System.Drawing.Color.Orange
                    Case HDDSTS_RECON_8
                        If FCSRASAPI_SUCCESS = fcsoftrasGetMirrorReconProgress(HDDSTS_PRI_MAS, progress) Then
                            .Text = "Currently copying(DRIVE2->ExtDRIVE,DRIVE1)" & progress & "%"
                        Else
                            .Text = "Currently copying(DRIVE2->ExtDRIVE,DRIVE1)"
                        End If
                        LedDrive1.BackColor = System.Drawing.Color.Orange
                        LedDrive2.BackColor = System.Drawing.Color.Lime
                        LedDrive3.BackColor = System.Drawing.Color.Orange
                    Case HDDSTS_RECON_9
                        If FCSRASAPI_SUCCESS = fcsoftrasGetMirrorReconProgress(HDDSTS_PRI_MAS, progress) Then
                            .Text = "Currently copying(ExtDRIVE->DRIVE1,DRIVE2)" & progress & "%"
                        Else
                            .Text = "Currently copying(ExtDRIVE->DRIVE1,DRIVE2)"
                        End If
                        LedDrive1.BackColor = System.Drawing.Color.Orange
                        LedDrive2.BackColor = System.Drawing.Color.Orange
                        LedDrive3.BackColor = System.Drawing.Color.Lime

                    ' The skip codes change only the label text. All three indicators stay lime,
                    ' and no progress call is made for them.
                    Case HDDSTS_RECON_SKIP_1
                        .Text = "Skip recon(DRIVE1)"
                        LedDrive1.BackColor = System.Drawing.Color.Lime
                        LedDrive2.BackColor = System.Drawing.Color.Lime
                        LedDrive3.BackColor = System.Drawing.Color.Lime
                    Case HDDSTS_RECON_SKIP_2
                        .Text = "Skip recon(DRIVE2)"
                        LedDrive1.BackColor = System.Drawing.Color.Lime
                        LedDrive2.BackColor = System.Drawing.Color.Lime
                        LedDrive3.BackColor = System.Drawing.Color.Lime
                    Case HDDSTS_RECON_SKIP_3
                        .Text = "Skip recon(ExtDRIVE)"
                        LedDrive1.BackColor = System.Drawing.Color.Lime
                        LedDrive2.BackColor = System.Drawing.Color.Lime
                        LedDrive3.BackColor = System.Drawing.Color.Lime
                    Case HDDSTS_RECON_SKIP_12
                        .Text = "Skip recon(DRIVE1,DRIVE2)"
                        LedDrive1.BackColor = System.Drawing.Color.Lime
                        LedDrive2.BackColor = System.Drawing.Color.Lime
                        LedDrive3.BackColor = System.Drawing.Color.Lime
                    Case HDDSTS_RECON_SKIP_13
                        .Text = "Skip recon(ExtDRIVE,DRIVE1)"
                        LedDrive1.BackColor = System.Drawing.Color.Lime
                        LedDrive2.BackColor = System.Drawing.Color.Lime
                        LedDrive3.BackColor = System.Drawing.Color.Lime
                    Case HDDSTS_RECON_SKIP_23
                        .Text = "Skip recon(ExtDRIVE,DRIVE2)"
                        LedDrive1.BackColor = System.Drawing.Color.Lime
                        LedDrive2.BackColor = System.Drawing.Color.Lime
                        LedDrive3.BackColor = System.Drawing.Color.Lime

                    ' The error-during-copy codes combine both schemes. The failed drive named
                    ' first turns red, the copy target turns orange, and the percentage is
                    ' appended as for the plain copy codes.
                    Case HDDSTS_ERR_RECON_1
                        If FCSRASAPI_SUCCESS = fcsoftrasGetMirrorReconProgress(HDDSTS_PRI_MAS, progress) Then
                            .Text = "DRIVE1 failure,Currently copying(ExtDRIVE->DRIVE2)" & progress & "%"
                        Else
                            .Text = "Drive1 failure,Currently copying(ExtDRIVE->DRIVE2)"
                        End If
                        LedDrive1.BackColor = System.Drawing.Color.Red
                        LedDrive2.BackColor = System.Drawing.Color.Orange
                        LedDrive3.BackColor = System.Drawing.Color.Lime
                    Case HDDSTS_ERR_RECON_2
                        If FCSRASAPI_SUCCESS = fcsoftrasGetMirrorReconProgress(HDDSTS_PRI_MAS, progress) Then
                            .Text = "DRIVE1 failure,Currently copying(ExtDRIVE<-DRIVE2)" & progress & "%"
                        Else
                            .Text = "Drive1 failure,Currently copying(ExtDRIVE<-DRIVE2)"
                        End If
                        LedDrive1.BackColor = System.Drawing.Color.Red
                        LedDrive2.BackColor = System.Drawing.Color.Lime
                        LedDrive3.BackColor = System.Drawing.Color.Orange
                    ' Drive 2 has failed here, so LedDrive2 is red while drive 1 receives the copy
                    ' from ExtDRIVE and shows orange.
                    Case HDDSTS_ERR_RECON_3
                        If FCSRASAPI_SUCCESS = fcsoftrasGetMirrorReconProgress(HDDSTS_PRI_MAS, progress) Then
                            .Text = "DRIVE2 failure,Currently copying(ExtDRIVE->DRIVE1)" & progress & "%"
                        Else
                            .Text = "DRIVE2 failure,Currently copying(ExtDRIVE->DRIVE1)"
                        End If
                        LedDrive1.BackColor = System.Drawing.Color.Orange
                        LedDrive2.BackColor = System.Drawing.Color.Red
                        LedDrive3.BackColor = System.Drawing.Color.Lime
                    Case HDDSTS_ERR_RECON_4
                        If FCSRASAPI_SUCCESS = fcsoftrasGetMirrorReconProgress(HDDSTS_PRI_MAS, progress) Then
                            .Text = "DRIVE2 failure,Currently copying(ExtDRIVE<-DRIVE1)" & progress & "%"
                        Else
                            .Text = "DRIVE2 failure,Currently copying(ExtDRIVE<-DRIVE1)"
                        End If
                        LedDrive1.BackColor = System.Drawing.Color.Lime
                        LedDrive2.BackColor = System.Drawing.Color.Red
                        LedDrive3.BackColor = System.Drawing.Color.Orange
                    ' For codes 68 and 69, ExtDRIVE is the failed drive, so LedDrive3 is red and
                    ' the copy runs between DRIVE1 and DRIVE2.
                    Case HDDSTS_ERR_RECON_5
                        If FCSRASAPI_SUCCESS = fcsoftrasGetMirrorReconProgress(HDDSTS_PRI_MAS, progress) Then
                            .Text = "ExtDRIVE failure,Currently copying(DRIVE1<-DRIVE2)" & progress & "%"
                        Else
                            .Text = "ExtDRIVE failure,Currently copying(DRIVE1<-DRIVE2)"
                        End If
                        LedDrive1.BackColor = System.Drawing.Color.Orange
                        LedDrive2.BackColor = System.Drawing.Color.Lime
                        LedDrive3.BackColor = System.Drawing.Color.Red
                    ' With a progress of 7, the label reads "ExtDRIVE failure,Currently
                    ' copying(DRIVE1->DRIVE2)7%", and drive 2 is the orange target.
                    Case HDDSTS_ERR_RECON_6
                        If FCSRASAPI_SUCCESS = fcsoftrasGetMirrorReconProgress(HDDSTS_PRI_MAS, progress) Then
                            .Text = "ExtDRIVE failure,Currently copying(DRIVE1->DRIVE2)" & progress & "%"
                        Else
                            .Text = "ExtDRIVE failure,Currently copying(DRIVE1->DRIVE2)"
                        End If
                        LedDrive1.BackColor = System.Drawing.Color.Lime
                        LedDrive2.BackColor = System.Drawing.Color.Orange
                        LedDrive3.BackColor = System.Drawing.Color.Red

                End Select
            End With
        Else
            'mirror非対応のとき
            lblSmartState.Text = "None mirror board"
            ' White on all three indicators marks that no status was read, distinct from the lime,
            ' red and orange states above. These colours stay until a later tick gets a successful
            ' query.
            LedDrive1.BackColor = System.Drawing.Color.White
            LedDrive2.BackColor = System.Drawing.Color.White
            LedDrive3.BackColor = System.Drawing.Color.White
        End If
    End Sub

End Class
