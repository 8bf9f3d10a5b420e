Imports System.IO.Ports
Imports System.Threading
Imports SpreadsheetLight
Imports System.Drawing
Imports GeomilMemo.MemoDevices
Partial Class Mainform
    Inherits Form

    Dim GSNTimeout As Integer = 2000
    Dim OptionCPTALARM As Boolean = False
    Dim CPTAlarmable As Boolean = False
    Dim IP As String = ""
    Dim WirelessMode As Boolean = False
    Dim EngineeringRequired As Boolean = False
    Dim WilliamOption As Boolean = False

    ''' <summary>
    ''' Created with the SerialPort defaults and left closed. WithEvents lets methods of this class
    ''' handle its events through Handles clauses, and SerialPort raises DataReceived on a worker
    ''' thread, not the UI thread.
    ''' </summary>
    Private WithEvents Bririro500 As New SerialPort
    Dim function_code As Integer = &H0
    ''' <summary>
    ''' The eight channel fields hold text, each starting as "0", so numeric use needs a conversion.
    ''' </summary>
    Dim channel1 As String = "0"
    Dim channel2 As String = "0"
    Dim channel3 As String = "0"
    Dim channel4 As String = "0"
    Dim channel5 As String = "0"
    Dim channel6 As String = "0"
    Dim channel7 As String = "0"
    Dim channel8 As String = "0"
    Dim SecondsCounter As String = ""
    Dim HundredsSeconds As String = ""
    Dim LastTime As Double = 0
    Dim CycleCounter As Integer = 0
    Dim PulseCounter As Integer = 0

    ''' <summary>
    ''' These buttons are built when the form is constructed but are not in any Controls collection
    ''' here, so they stay invisible until added to a container. AnchorStyles.None centres a control
    ''' within a TableLayoutPanel cell rather than stretching it.
    ''' </summary>
    Dim ZeroSheaveLoadBtn As New Button With {.Name = "ZeroSheaveLoadBtn", .Text = "Zero load", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = ContentAlignment.MiddleCenter, .Font = New Font("", 9, FontStyle.Regular)}

    Dim ZeroSheaveDistanceBtn As New Button With {.Name = "ZeroSheaveDistanceBtn", .Text = "Zero Distance", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = ContentAlignment.MiddleCenter, .Font = New Font("", 9, FontStyle.Regular)}
    Friend BMS2UPSModeBtn As New Button With {.Name = "BMS2UPSModeBtn", .Text = "UPS on", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = ContentAlignment.MiddleCenter, .Font = New Font("", 9, FontStyle.Bold)}
    Friend BMS2StandbyBtn As New Button With {.Name = "BMS2StandbyBtn", .Text = "Enter standby", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = ContentAlignment.MiddleCenter, .Font = New Font("", 9, FontStyle.Bold)}
    ''' <summary>
    ''' Unlike the other buttons, AutoSize is off, so it stays at 60 by 25 pixels whatever its text.
    ''' </summary>
    Friend bt_reset As New Button With {.Anchor = AnchorStyles.None, .Text = "Reset", .Name = "", .AutoSize = False, .Height = 25, .Width = 60, .Font = New Font("", 10, FontStyle.Regular)}
    Dim bririro500_received_string As String = ""

    Dim cptest_started As Boolean = False
    Dim error_status As Boolean = False
    ''' <summary>
    ''' Field initializers run when Mainform is constructed, before InitializeComponent in New, so
    ''' this WMI query against Win32_USBHub executes at that point and any exception from it
    ''' surfaces from the constructor.
    ''' </summary>
    Dim USBClass As New System.Management.ManagementClass("Win32_USBHub")
    Dim USBCollection As System.Management.ManagementObjectCollection = USBClass.GetInstances
    ''' <summary>
    ''' Both values are in the Windows USB device ID form, a vendor ID followed by a product ID.
    ''' </summary>
    Dim CheckValue As String = "USB\VID_058F&PID_6387"
    Dim CheckValue2 As String = "USB\VID_0781&PID_5580"
    ''' <summary>
    ''' These lists start empty, and reading an index before entries are added throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Dim NoMessageStopwatchList As New List(Of Stopwatch)
    Dim Error_PIDList As New List(Of Boolean)
    Dim GSN_LostList As New List(Of Boolean)
    Dim GSN_RdList As New List(Of Boolean)

    Dim no_aconeList As New List(Of Boolean)
    ''' <summary>
    ''' The ADBox channel value lists likewise start empty: one X list, ten Y lists, and the
    ''' correction, zero and half-value lists.
    ''' </summary>
    Dim ADBoxChannel1XValues As New List(Of Double)
    Dim ADBoxChannelY1Values As New List(Of Double)
    Dim ADBoxChannelY2Values As New List(Of Double)
    Dim ADBoxChannelY3Values As New List(Of Double)
    Dim ADBoxChannelY4Values As New List(Of Double)
    Dim ADBoxChannelY5Values As New List(Of Double)
    Dim ADBoxChannelY6Values As New List(Of Double)
    Dim ADBoxChannelY7Values As New List(Of Double)
    Dim ADBoxChannelY8Values As New List(Of Double)
    Dim ADBoxChannelY9Values As New List(Of Double)
    Dim ADBoxChannelY10Values As New List(Of Double)
    Dim ADBoxChannelCorrectionFactor1 As New List(Of Double)
    Dim ADBoxChannelCorrectionFactor2 As New List(Of Double)
    Dim ADBoxChannelZeroValue As New List(Of Double)
    Dim ADBoxChannelHalfValue As New List(Of Double)
    ''' <summary>
    ''' Sixteen, the same count as the MessageReceivedDevice entries described in Messages.vb and
    ''' the sixteen zero_list and data_*_list fields below.
    ''' </summary>
    Dim MaxNumberOfDevices As Integer = 16
    Dim NumberOfDevicesFound As Integer = 0
    Dim PlateLoadCone As Boolean = False
    Dim ADBoxChannelCount As Integer = 0

    Dim TurckPresent As Boolean = False
    Dim SerialNumberList As New List(Of String)
    Dim ActualCRCCounter As Integer = 0
    Dim TempCRCCounter As Integer = 0
    Dim CRCCounterSupported As Boolean = False
    Dim CRCCounterFirstAfterScan As Boolean = False
    Dim SheaveLoadZeroValue As Double = 8388608
    Dim SheaveDistanceZeroValue As Integer = 0
    Dim Orca_distance_list As New List(Of Double)
    Dim Sheave_distance_list As New List(Of Double)
    Dim Orca_velocity_list As New List(Of Double)
    Dim Sheave_velocity_list As New List(Of Double)
    Dim tsp_list_orca As New List(Of Double)
    Dim tsp_list_sheave As New List(Of Double)
    Dim ever_latched As Boolean = False
    Dim unlatched_buzzer As Boolean = False
    Dim buzzer_silent As Boolean = False
    ''' <summary>
    ''' Double keys match only on exact equality, so a computed key that differs in its last bit
    ''' misses in lookups, and Add with an existing key throws ArgumentException. The same holds for
    ''' the other three Wireline gain dictionaries.
    ''' </summary>
    Dim WirelineQcGain As New Dictionary(Of Double, Double)
    Dim WirelineQcSteps As New List(Of Double)
    Dim WirelineFsSteps As New List(Of Double)
    Dim WirelineU2Steps As New List(Of Double)
    Dim WirelineTSteps As New List(Of Double)
    Dim WirelineFsGain As New Dictionary(Of Double, Double)
    Dim WirelineU2Gain As New Dictionary(Of Double, Double)
    Dim WirelineTGain As New Dictionary(Of Double, Double)
    Dim gain_ch As New List(Of Double)
    Dim area_ch As New List(Of Double)
    Dim with_t_List As New List(Of Boolean)
    Dim lc_is_found As Boolean = False
    Dim lc_kn_raw As String = ""
    Dim validate_cone_str As String = ""
    Dim extra_zero As Integer = 0
    ''' <summary>
    ''' Multiplying a pressure in bar by this gives megapascals; for example, 250 bar times 0.1 is
    ''' 25 MPa.
    ''' </summary>
    Dim Bar2MPa As Double = 0.1
    Dim T_Ext_value0 As String = ""
    Dim T_Ext_value1 As String = ""
    Friend error_led As Boolean = False
    ''' <summary>
    ''' Kept as text, so it must be converted to the number 23 before use in arithmetic.
    ''' </summary>
    Dim PulsesPerCm As String = "23"
    Dim OrcaRunningAvarage As Integer = 10
    Dim print_list As New List(Of String)
    Dim DataSizeList As New List(Of Button)
    Dim GetDataList As New List(Of Button)
    Dim EraseFlashList As New List(Of Button)
    Dim DownloadTestList As New List(Of Button)
    ''' <summary>
    ''' There are three levels of nesting, and only the outer list exists at construction; each
    ''' inner level must be created before it is indexed.
    ''' </summary>
    Dim MemoTestsObjectList As New List(Of List(Of List(Of String)))
    ''' <summary>
    ''' These Decimal fields start at zero. If either conversion factor serves as a divisor before
    ''' being set, Decimal division throws DivideByZeroException instead of yielding Infinity as
    ''' Double would.
    ''' </summary>
    Friend SheaveConversionFactorDistance As Decimal = 0
    Friend SheaveLoadConversionFactor As Decimal = 0
    ''' <summary>
    ''' VB checks integer overflow by default, so assigning a value outside -32768 to 32767 to this
    ''' Short throws OverflowException.
    ''' </summary>
    Friend BMS2BatteryPercentage As Short = 0
    Friend SheaveLoad As Integer = 0
    Friend SheaveDistance As Decimal = 0
    Friend SheaveSpeed As Decimal = 0
    Dim SignalQualityIndicator As Double = 0
    Friend ApprovedSignalQualityIndicator As Double = 0
    Friend OrcaStrokeDistance As Decimal = 0
    Friend OrcaStrokeSpeed As Double = 0
    Dim mAInputDevice As New mAInputDevice
    Dim OrcaSartStop As New List(Of String)
    Dim DBUsed As Boolean = False
    Dim MemoDevices As New GeomilMemo.MemoDevicesStruct
    Dim MemoRecordStorage As New GeomilMemo.MemoRecordStorageStruct
    ''' <summary>
    ''' Constructed during field initialization, before New calls InitializeComponent, so the Me
    ''' handed to OrcaControls has none of its designer controls created yet.
    ''' </summary>
    Dim Controls_form As OrcaControls = New OrcaControls(Me)
    Dim test_count As Integer = 0
    Dim cpt_stop_p1 As Boolean = False
    Dim cpt_stop_p2 As Boolean = False
    Dim record_str As String = ""
    Dim firt_byte As String = ""
    Dim last_byte As String = ""
    Dim found_id As String = ""
    Dim cal_read As String = ""
    Dim unknow_str As String = ""
    Dim unknow_str_dis As String = ""
    Dim reply_hex As String = ""
    Dim unknow_str_syn As String = ""
    Dim write_ee_status As String = ""
    Dim rec_id As String = ""
    Dim ready_to_process As Boolean = False
    Dim cptest_data As String = ""
    Dim encoder_mem As Integer = 0
    Dim active_cone As String = ""
    Dim res_cone As String = ""
    Dim res_JB As String = ""
    Dim cone_rec_raw As New List(Of String)
    Dim all_rec_raw As New List(Of String)
    Dim pidList_buffer As New List(Of String)
    Dim gps_rec As New List(Of String)
    ''' <summary>
    ''' Starts True, unlike most flags here.
    ''' </summary>
    Dim active_cone_is_stopped As Boolean = True
    Dim GPS As String = ""
    ''' <summary>
    ''' A new Stopwatch is stopped, so Elapsed reads zero until Start is called; the same applies to
    ''' the other Stopwatch fields.
    ''' </summary>
    Dim send_update_delay As New Stopwatch
    Dim firmware_pidList As New List(Of String)
    Dim print_cal_id_list As New List(Of String)
    Dim check_eprom_ready As Boolean = True
    Dim calibration_only As Boolean = False
    Dim scanning_timeout As Integer = 0
    Dim cpt_cycle As Integer = 0
    Dim reset_ec As Integer = 0
    Dim current_encoder As Integer = 0
    Dim cpt_time As Integer = 0
    Dim keepdumping As Boolean = False
    Dim ready As Boolean = False
    Dim check_print_count As Integer = 0
    Dim cone_count As Integer = 0
    Dim JB_count As Integer = 0
    Dim temp_ee_cbList As New List(Of String)
    ''' <summary>
    ''' String keys use case-sensitive ordinal comparison by default, so keys differing only in case
    ''' are distinct. Each value list does not exist until it is created when its key is added.
    ''' </summary>
    Dim cone_dis As New Dictionary(Of String, List(Of Integer))
    ''' <summary>
    ''' Upper bound 1, so each of these four arrays holds two elements, indices 0 and 1.
    ''' </summary>
    Dim zero_ixiy(1) As Integer
    Dim k_ixiy(1) As Double
    Dim plate_zero_ixiy(1) As Integer
    Dim plate_k_ixiy(1) As Double
    Dim only_jb As Boolean = False
    Dim pidList As New List(Of String)
    Dim active_BMS As String = ""
    Dim active_BMS2 As String = ""
    Dim with_p_list As New List(Of Boolean)
    Dim new_print As New List(Of Boolean)
    Dim is_ang_dig As New List(Of Boolean)
    ''' <summary>
    ''' Sixteen numbered zero lists, all empty at construction, plus the separate lc_zero_list
    ''' below.
    ''' </summary>
    Dim zero_list_1 As New List(Of Integer)
    Dim zero_list_2 As New List(Of Integer)
    Dim zero_list_3 As New List(Of Integer)
    Dim zero_list_4 As New List(Of Integer)
    Dim zero_list_5 As New List(Of Integer)
    Dim zero_list_6 As New List(Of Integer)
    Dim zero_list_7 As New List(Of Integer)
    Dim zero_list_8 As New List(Of Integer)
    Dim zero_list_9 As New List(Of Integer)
    Dim zero_list_10 As New List(Of Integer)
    Dim zero_list_11 As New List(Of Integer)
    Dim zero_list_12 As New List(Of Integer)
    Dim zero_list_13 As New List(Of Integer)
    Dim zero_list_14 As New List(Of Integer)
    Dim zero_list_15 As New List(Of Integer)
    Dim zero_list_16 As New List(Of Integer)
    Dim lc_zero_list As New List(Of Integer)
    Dim lc_gain As New List(Of Double)
    Dim bms_auto_enable As Boolean = False
    Dim bms2_auto_enable As Boolean = False
    Dim lc_kn As String = ""
    Dim lc_kn_id As String = ""
    Dim active_gateway As String = ""
    Dim cpt_rec_ctr As Boolean = True
    Dim keeplistening As Boolean = True
    Friend lost_connection As Boolean = False
    Friend quick_detect As Boolean = False
    Dim nomessage_connection As New Stopwatch
    Dim keepreconnect As Boolean = False
    Dim isClosing As Boolean = False
    ''' <summary>
    ''' Starts unsignalled: WaitOne blocks until Set is called, and each Set releases one waiting
    ''' thread before the event resets itself.
    ''' </summary>
    Dim okToClose As New AutoResetEvent(False)
    Dim ss As Boolean = False
    Dim LogFilePrefix_par As String = ""
    Dim LogFilePrefix_par_loadcell As String = ""
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, and only after Start is called or Enabled is
    ''' set. Interval is in milliseconds, so this one ticks about twice a second.
    ''' </summary>
    Private WithEvents RefreshTimer_SignalQuality As New System.Windows.Forms.Timer() With {.Interval = 500}
    Dim scanning_timeout_watch As New Stopwatch
    ''' <summary>
    ''' At a 100 ms interval this ticks at most ten times a second. Ticks arrive through the message
    ''' loop, so they run late while the UI thread is busy.
    ''' </summary>
    Private WithEvents RefreshTimer_scan As New System.Windows.Forms.Timer() With {.Interval = 100}
    Dim cone_found As Boolean = False
    Dim syningList As New List(Of Boolean)
    Dim syn_timeout As Integer = 0
    Dim check_id As String = ""
    Dim check_count As Integer = 1
    Dim start_data As Boolean = False
    Dim offset_ec As Integer = 0
    Dim scanning As Boolean = False
    Dim bms_on_status_last As Boolean = False
    Dim bms_off_status_last As Boolean = False
    Dim index_gateway As Integer = 0
    Dim dataexport_started As Boolean = False
    ''' <summary>
    ''' 94 ms, the same interval as RefreshTimer_update_new.
    ''' </summary>
    Private WithEvents RefreshTimer_send_new As New System.Windows.Forms.Timer() With {.Interval = 94}
    Friend active_cone_no_show As Boolean = False
    Friend active_jb_no_show As Boolean = False
    Friend active_sheave_no_show As Boolean = False
    Friend active_latch_no_show As Boolean = False
    Friend active_bms_no_show As Boolean = False
    Friend active_bms2_no_show As Boolean = False
    Dim ss_started As Boolean = False
    Friend active_cone_type As String = ""
    Friend active_JB_type As String = ""
    Friend active_sheave_type As String = ""
    Friend active_latch_type As String = ""
    Friend active_bms_type As String = ""
    Friend active_bms2_type As String = ""
    Private WithEvents RefreshTimer_update_new As New System.Windows.Forms.Timer() With {.Interval = 94}
    Dim gps_update As Boolean = False
    Dim makingdepth As Boolean = False
    Dim last_makingdepth As Boolean = False
    Friend error_code_lost_cone As Boolean = False
    Friend error_code_lost_ec As Boolean = False
    Friend error_code_lost_sheave As Boolean = False
    Friend error_code_lost_latch As Boolean = False
    Friend error_code_lost_bms As Boolean = False
    Friend error_code_lost_bms2 As Boolean = False
    Dim active_ec As String = ""
    Dim active_sheave As String = ""
    Dim active_latch As String = ""
    Dim restart_ec As String = ""

    ''' <summary>
    ''' Encoding.Default is the machine's ANSI code page. These ASCII-only strings encode one byte
    ''' per character, so Buffer_ns is 11 bytes and Buffer_ss is 8.
    ''' </summary>
    Dim Buffer_ns As Byte() = System.Text.Encoding.Default.GetBytes("normal_stop")
    Dim Buffer_ss As Byte() = System.Text.Encoding.Default.GetBytes("stop_new")
    Dim stop_active As Boolean = True
    Dim stop_button_count As Integer = 0
    Dim active_stop As Boolean = False
    ''' <summary>
    ''' Holds Thread references; adding a thread to this list does not start it.
    ''' </summary>
    Dim threads As New List(Of Thread)
    Dim jb_prox_mode_new As String = ""
    Dim current_pro_status_new As String = ""
    Dim last_proxi_mode_new As String = ""
    Dim last_pro_status_new As String = ""
    Dim current_depth_new As Integer = 0
    Dim current_encoder_new As Integer = 0
    Dim last_encoder_new As Integer = 0
    Dim proxi_on_off As Boolean = False
    Dim check_node As Boolean = False
    Dim encoder_mem_new As Integer = 0
    Dim relative_ec_new As Integer = 0
    Dim temp_encoder_new As Integer = 0
    ''' <summary>
    ''' Starts as the text "off", the same start value as sim_ps.
    ''' </summary>
    Dim temp_proxi As String = "off"
    Dim error_send As Boolean = False
    Dim looking_for_loacell As Boolean = False
    Dim start_cycle As Boolean = False
    Dim cal_only As Boolean = False
    Dim pidList_String As New List(Of String)
    Dim inverted As Integer = 1
    Dim KillThreads As Boolean = False
    ''' <summary>
    ''' The thread object is created at construction but not started. A Thread can be started only
    ''' once, so a second Start on it throws ThreadStateException.
    ''' </summary>
    Dim InstallVirtualComThread As New Threading.Thread(AddressOf InstallVirtualCom)
    Dim virtualcom_watch As New Stopwatch
    Dim wg_on As Boolean = False
    Dim temp_flash_ls As New List(Of String)
    Dim flash_nr_count As Integer = 0
    Dim zeroft_List As New List(Of Short)
    Dim sim_started As Boolean = False
    Dim sim_incr As Integer = 2
    Dim sim_sign As Integer = 1
    Dim sim_pulses As Integer = 0
    Dim offline_zero_list As New List(Of Integer)
    Dim offline_isdigit As Boolean = False
    Dim offline_newprint As Boolean = False
    Dim sim_ps As String = "off"
    Dim bms_cell_pl As Integer = 1
    ''' <summary>
    ''' Ticks once a second when enabled.
    ''' </summary>
    Private WithEvents RefreshTimer_gateway As New System.Windows.Forms.Timer() With {.Interval = 1000}
    Dim gateway_is_stopped As Boolean = False
    Dim gateway_is_started As Boolean = False
    Dim tweeter_is_found As Boolean = False
    Dim ready_for_next_node As Boolean = False
    Dim gateway_attemp As Integer = 0
    ''' <summary>
    ''' Fifty is the attempt ceiling held alongside gateway_attemp, which starts at 0.
    ''' </summary>
    Dim gateway_max_attemp As Integer = 50
    Dim total_found_node As Integer = 0
    Dim node_check As Integer = 1
    Dim cb_all As New List(Of CheckBox)
    Dim enable_write_cal As Boolean = False
    Dim PasswordTimer As New Stopwatch
    Dim cal_pp_pw_control As Boolean = False
    Dim ready_update_sample As Boolean = False
    ''' <summary>
    ''' Sixteen Label lists, one per number, start empty. data_all_list and display_all_list below
    ''' are also empty, so the sixteen lists are not inside them until added.
    ''' </summary>
    Dim data_1_list As New List(Of Label)
    Dim data_2_list As New List(Of Label)
    Dim data_3_list As New List(Of Label)
    Dim data_4_list As New List(Of Label)
    Dim data_5_list As New List(Of Label)
    Dim data_6_list As New List(Of Label)
    Dim data_7_list As New List(Of Label)
    Dim data_8_list As New List(Of Label)
    Dim data_9_list As New List(Of Label)
    Dim data_10_list As New List(Of Label)
    Dim data_11_list As New List(Of Label)
    Dim data_12_list As New List(Of Label)
    Dim data_13_list As New List(Of Label)
    Dim data_14_list As New List(Of Label)
    Dim data_15_list As New List(Of Label)
    Dim data_16_list As New List(Of Label)
    Dim data_all_list As New List(Of List(Of Label))
    Dim display_all_list As New List(Of List(Of Label))
    Friend ld_list As New List(Of Label)
    Dim FunctionTypeList As New List(Of String)
    Dim batter_perc_l As New List(Of Label)
    Friend cb_all_new As New List(Of CheckBox)
    Dim prog_list As New List(Of ProgressBar)
    Dim tbl_list As New List(Of TableLayoutPanel)
    ''' <summary>
    ''' Both start at 1 rather than 0.
    ''' </summary>
    Dim active_pl As Integer = 1
    Dim active_bms_bar As Integer = 1
    ''' <summary>
    ''' Integer-keyed dictionaries: reading a missing key throws KeyNotFoundException, while
    ''' assigning through the indexer adds or replaces the entry.
    ''' </summary>
    Dim bms_dic As New Dictionary(Of Integer, Integer)
    Dim bms2_dic As New Dictionary(Of Integer, Integer)
    Dim bms_ctr As New List(Of Button)
    Dim bms2_ctr As New List(Of Button)
    ''' <summary>
    ''' Starts at -1, below any valid List index.
    ''' </summary>
    Dim lastest_count As Integer = -1
    Dim cal_psensor As Boolean = False
    Dim k1 As Boolean = True
    Dim k2 As Boolean = False
    Dim k3 As Boolean = False
    Dim offline_print_id As String = ""
    Dim tempcount As Integer = 0

    ''' <summary>
    ''' The field initializers above run before this body, so every list, timer, WMI query and the
    ''' OrcaControls instance exist by the time InitializeComponent builds the designer controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
