' Sets up the starting state of the main form's shared fields and then builds its designer
' controls. Serial, USB, socket, thread and timer objects are created but not opened, queried
' further or started. The constructor fills a large set of per-device slots, buffers, flags and
' counters that the rest of the partial class reads and updates. All of this is done before
' InitializeComponent, so the designer-built controls are created last.
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.IO.Ports
Imports Microsoft.VisualBasic

Imports System.Data
Imports System.Management


'NOTE: Main form.
Partial Class Mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Overrides the default constructor for the whole partial class, so InitializeComponent has to
    ''' be called at the end. Without that call no designer controls would exist. Any handler that
    ''' runs during InitializeComponent sees the values set below rather than Nothing.
    ''' </summary>
    Public Sub New()
        OptionCPTALARM = False
        CPTAlarmable = False
        IP = ""
        WirelessMode = False
        EngineeringRequired = False
        WilliamOption = False
        ' A new SerialPort has the standard defaults: COM1, 9600 baud, 8 data bits, no parity and
        ' one stop bit. It stays closed until it is configured and opened elsewhere.
        Bririro500 = New System.IO.Ports.SerialPort()
        function_code = 0
        ' The eight channel readings start as the text "0", not empty strings, so a parse of any
        ' of them gives zero before data arrives.
        channel1 = "0"
        channel2 = "0"
        channel3 = "0"
        channel4 = "0"
        channel5 = "0"
        channel6 = "0"
        channel7 = "0"
        channel8 = "0"
        SecondsCounter = ""
        HundredsSeconds = ""
        CycleCounter = 0
        PulseCounter = 0
        ' These buttons are built in code and are not added to any container here. They only
        ' appear once some other code places them in a layout.
        ZeroSheaveLoadBtn = New System.Windows.Forms.Button() With {.Name = "ZeroSheaveLoadBtn", .Text = "Zero load", .Anchor = System.Windows.Forms.AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9.0F, System.Drawing.FontStyle.Regular)}
        ZeroSheaveDistanceBtn = New System.Windows.Forms.Button() With {.Name = "ZeroSheaveDistanceBtn", .Text = "Zero Distance", .Anchor = System.Windows.Forms.AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9.0F, System.Drawing.FontStyle.Regular)}
        BMS2UPSModeBtn = New System.Windows.Forms.Button() With {.Name = "BMS2UPSModeBtn", .Text = "UPS on", .Anchor = System.Windows.Forms.AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9.0F, System.Drawing.FontStyle.Bold)}
        BMS2StandbyBtn = New System.Windows.Forms.Button() With {.Name = "BMS2StandbyBtn", .Text = "Enter standby", .Anchor = System.Windows.Forms.AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9.0F, System.Drawing.FontStyle.Bold)}
        ' Unlike the four buttons above, this one has a fixed 60 by 25 size with AutoSize off, so
        ' longer text would be clipped rather than grow the button.
        bt_reset = New System.Windows.Forms.Button() With {.Anchor = System.Windows.Forms.AnchorStyles.None, .Text = "Reset", .Name = "", .AutoSize = False, .Height = 25, .Width = 60, .Font = New System.Drawing.Font("", 10.0F, System.Drawing.FontStyle.Regular)}
        bririro500_received_string = ""
        cptest_started = False
        error_status = False
        ' Runs a WMI query against the Win32_USBHub class while the form is being constructed.
        ' Form creation therefore waits for the query to return.
        USBClass = New ManagementClass("Win32_USBHub")
        USBCollection = USBClass.GetInstances()
        ' Holds a string in Windows device-ID form. It is kept for comparison against the hub
        ' instances gathered above.
        CheckValue = "USB\VID_058F&PID_6387"
        NoMessageStopwatchList = New List(Of Stopwatch)()
        Error_PIDList = New List(Of Boolean)()
        GSN_LostList = New List(Of Boolean)()
        GSN_RdList = New List(Of Boolean)()
        no_aconeList = New List(Of Boolean)()
        ADBoxChannel1XValues = New List(Of Double)()
        ADBoxChannelY1Values = New List(Of Double)()
        ADBoxChannelY2Values = New List(Of Double)()
        ADBoxChannelY3Values = New List(Of Double)()
        ADBoxChannelY4Values = New List(Of Double)()
        ADBoxChannelY5Values = New List(Of Double)()
        ADBoxChannelY6Values = New List(Of Double)()
        ADBoxChannelY7Values = New List(Of Double)()
        ADBoxChannelY8Values = New List(Of Double)()
        ADBoxChannelY9Values = New List(Of Double)()
        ADBoxChannelY10Values = New List(Of Double)()
        ADBoxChannelCorrectionFactor1 = New List(Of Double)()
        ADBoxChannelCorrectionFactor2 = New List(Of Double)()
        ADBoxChannelZeroValue = New List(Of Double)()
        ADBoxChannelHalfValue = New List(Of Double)()
        ' Sixteen matches the sixteen numbered pid buffers, zero lists and label lists initialised
        ' below. Each of those field families has one slot per possible device.
        MaxNumberOfDevices = 16
        NumberOfDevicesFound = 0
        PlateLoadCone = False
        ADBoxChannelCount = 0
        TurckPresent = False
        SerialNumberList = New List(Of String)()
        MessageReceivedCount = 0
        ActualCRCCounter = 0
        TempCRCCounter = 0
        CRCCounterSupported = False
        CRCCounterFirstAfterScan = False
        ' The load zero starts at a nonzero value while the distance zero starts at 0.
        SheaveLoadZeroValue = 8388608
        SheaveDistanceZeroValue = 0
        Orca_distance_list = New List(Of Double)()
        Sheave_distance_list = New List(Of Double)()
        Orca_velocity_list = New List(Of Double)()
        Sheave_velocity_list = New List(Of Double)()
        tsp_list_orca = New List(Of Double)()
        tsp_list_sheave = New List(Of Double)()
        ever_latched = False
        unlatched_buzzer = False
        buzzer_silent = False
        gain_ch = New List(Of Double)()
        area_ch = New List(Of Double)()
        with_t_List = New List(Of Boolean)()
        lc_is_found = False
        lc_kn_raw = ""
        validate_cone_str = ""
        extra_zero = 0
        ' Converts bar to megapascal: for example, 250 bar times 0.1 gives 25 MPa.
        Bar2MPa = 0.1
        T_Ext_value0 = ""
        T_Ext_value1 = ""
        error_led = False
        ' Stored as text, so it must be parsed before use in arithmetic. For example, 230 pulses
        ' divided by a parsed 23 gives 10 cm.
        PulsesPerCm = "23"
        OrcaRunningAvarage = 10
        print_list = New List(Of String)()
        DataSizeList = New List(Of System.Windows.Forms.Button)()
        GetDataList = New List(Of System.Windows.Forms.Button)()
        EraseFlashList = New List(Of System.Windows.Forms.Button)()
        DownloadTestList = New List(Of System.Windows.Forms.Button)()
        ' Only the outer list of this three-level structure is created. Inner lists must be built
        ' and added before they are indexed.
        MemoTestsObjectList = New List(Of List(Of List(Of String)))()
        AdvancedMode = False
        ' The D suffix makes these Decimal literals, while entries such as SignalQualityIndicator
        ' take the Double literal 0.0. The suffix differs field by field.
        SheaveConversionFactorDistance = 0D
        SheaveLoadConversionFactor = 0D
        BMS2BatteryPercentage = 0
        SheaveLoad = 0
        SheaveDistance = 0D
        SheaveSpeed = 0D
        SignalQualityIndicator = 0.0
        ApprovedSignalQualityIndicator = 0.0
        OrcaStrokeDistance = 0D
        OrcaStrokeSpeed = 0.0
        ' The Me qualifier separates the field from the type of the same name.
        Me.mAInputDevice = New mAInputDevice()
        MemoDevices = New GeomilMemo.MemoDevicesStruct()
        MemoRecordStorage = New GeomilMemo.MemoRecordStorageStruct()
        ' Receives this form before InitializeComponent has run. Any designer control it reads
        ' during its own construction is still Nothing at that point.
        Controls_form = New OrcaControls(Me)
        test_count = 0
        cpt_stop_p1 = False
        cpt_stop_p2 = False
        record_str = ""
        firt_byte = ""
        last_byte = ""
        found_id = ""
        cal_read = ""
        unknow_str = ""
        unknow_str_dis = ""
        reply_hex = ""
        unknow_str_syn = ""
        write_ee_status = ""
        rec_id = ""
        ready_to_process = False
        cptest_data = ""
        encoder_mem = 0
        active_cone = ""
        res_cone = ""
        res_JB = ""
        cone_rec_raw = New List(Of String)()
        all_rec_raw = New List(Of String)()
        ' This buffer list starts empty. The sixteen pid buffers created next are not added to it
        ' here.
        pidList_buffer = New List(Of List(Of String))()
        pid1_buffer = New List(Of String)()
        pid2_buffer = New List(Of String)()
        pid3_buffer = New List(Of String)()
        pid4_buffer = New List(Of String)()
        pid5_buffer = New List(Of String)()
        pid6_buffer = New List(Of String)()
        pid7_buffer = New List(Of String)()
        pid8_buffer = New List(Of String)()
        pid9_buffer = New List(Of String)()
        pid10_buffer = New List(Of String)()
        pid11_buffer = New List(Of String)()
        pid12_buffer = New List(Of String)()
        pid13_buffer = New List(Of String)()
        pid14_buffer = New List(Of String)()
        pid15_buffer = New List(Of String)()
        pid16_buffer = New List(Of String)()
        gps_rec = New List(Of String)()
        ' Starts True, unlike most state flags here, so the cone is treated as stopped until
        ' something marks it active.
        active_cone_is_stopped = True
        GPS = ""
        send_update_delay = New Stopwatch()
        firmware_pidList = New List(Of String)()
        print_cal_id_list = New List(Of String)()
        check_eprom_ready = True
        calibration_only = False
        scanning_timeout = 0
        cpt_cycle = 0
        reset_ec = 0
        current_encoder = 0
        cpt_time = 0
        keepdumping = False
        ready = False
        check_print_count = 0
        cone_count = 0
        JB_count = 0
        temp_ee_cbList = New List(Of String)()
        cone_dis = New Dictionary(Of String, List(Of Integer))()
        ' In Visual Basic the bound in New Integer(1) is the upper index, so each of these four
        ' arrays has two elements, at index 0 and 1.
        zero_ixiy = New Integer(1) {}
        k_ixiy = New Double(1) {}
        plate_zero_ixiy = New Integer(1) {}
        plate_k_ixiy = New Double(1) {}
        only_jb = False
        pidList = New List(Of String)()
        active_BMS = ""
        active_BMS2 = ""
        with_p_list = New List(Of Boolean)()
        new_print = New List(Of Boolean)()
        is_ang_dig = New List(Of Boolean)()
        zero_list_1 = New List(Of Integer)()
        zero_list_2 = New List(Of Integer)()
        zero_list_3 = New List(Of Integer)()
        zero_list_4 = New List(Of Integer)()
        zero_list_5 = New List(Of Integer)()
        zero_list_6 = New List(Of Integer)()
        zero_list_7 = New List(Of Integer)()
        zero_list_8 = New List(Of Integer)()
        zero_list_9 = New List(Of Integer)()
        zero_list_10 = New List(Of Integer)()
        zero_list_11 = New List(Of Integer)()
        zero_list_12 = New List(Of Integer)()
        zero_list_13 = New List(Of Integer)()
        zero_list_14 = New List(Of Integer)()
        zero_list_15 = New List(Of Integer)()
        zero_list_16 = New List(Of Integer)()
        lc_zero_list = New List(Of Integer)()
        lc_gain = New List(Of Double)()
        bms_auto_enable = False
        bms2_auto_enable = False
        lc_kn = ""
        lc_kn_id = ""
        active_gateway = ""
        cpt_rec_ctr = True
        keeplistening = True
        lost_connection = False
        quick_detect = False
        nomessage_connection = New Stopwatch()
        keepreconnect = False
        isClosing = False
        ' Starts unsignalled, so a wait on it blocks until Set is called. Each Set releases one
        ' waiter and resets the event automatically.
        okToClose = New AutoResetEvent(False)
        ss = False
        LogFilePrefix_par = ""
        LogFilePrefix_par_loadcell = ""
        ' WinForms timers raise Tick on the UI thread and are disabled when created. None of the
        ' timers built here runs until it is started.
        RefreshTimer_SignalQuality = New System.Windows.Forms.Timer() With {.Interval = 1000}
        scanning_timeout_watch = New Stopwatch()
        RefreshTimer_scan = New System.Windows.Forms.Timer() With {.Interval = 100}
        cone_found = False
        syningList = New List(Of Boolean)()
        syn_timeout = 0
        check_id = ""
        check_count = 1
        start_data = False
        offset_ec = 0
        scanning = False
        bms_on_status_last = False
        bms_off_status_last = False
        index_gateway = 0
        dataexport_started = False
        ' The interval of 75 ms is shorter than the 94 ms of the update timer below, so the two
        ' ticks drift against each other rather than coincide.
        RefreshTimer_send_new = New System.Windows.Forms.Timer() With {.Interval = 75}
        active_cone_no_show = False
        active_jb_no_show = False
        active_sheave_no_show = False
        active_latch_no_show = False
        active_bms_no_show = False
        active_bms2_no_show = False
        ss_started = False
        active_cone_type = ""
        active_JB_type = ""
        active_sheave_type = ""
        active_latch_type = ""
        active_bms_type = ""
        active_bms2_type = ""
        RefreshTimer_update_new = New System.Windows.Forms.Timer() With {.Interval = 94}
        gps_update = False
        makingdepth = False
        last_makingdepth = False
        error_code_lost_cone = False
        error_code_lost_ec = False
        error_code_lost_sheave = False
        error_code_lost_latch = False
        error_code_lost_bms = False
        error_code_lost_bms2 = False
        active_ec = ""
        active_sheave = ""
        active_latch = ""
        restart_ec = ""
        ' Encoding.Default depends on the runtime's code page, but these ASCII-only texts give one
        ' byte per character under either setting. Building the arrays once avoids re-encoding
        ' them on each send.
        Buffer_ns = System.Text.Encoding.Default.GetBytes("normal_stop")
        Buffer_ss = System.Text.Encoding.Default.GetBytes("stop_new")
        stop_active = False
        stop_button_count = 0
        active_stop = False
        ' Collects worker threads so they can be handled together later. KillThreads, set just
        ' after, starts False.
        threads = New List(Of Thread)()
        jb_prox_mode_new = ""
        current_pro_status_new = ""
        last_proxi_mode_new = ""
        last_pro_status_new = ""
        current_depth_new = 0
        current_encoder_new = 0
        last_encoder_new = 0
        proxi_on_off = False
        encoder_mem_new = 0
        relative_ec_new = 0
        temp_encoder_new = 0
        temp_proxi = "off"
        error_send = False
        looking_for_loacell = False
        start_cycle = False
        cal_only = False
        pidList_String = New List(Of String)()
        inverted = 1
        KillThreads = False
        ' The thread is only constructed here and must be started explicitly. A Thread object can
        ' be started only once, so a restart needs a new instance.
        InstallVirtualComThread = New Thread(AddressOf InstallVirtualCom)
        virtualcom_watch = New Stopwatch()
        wg_on = False
        temp_flash_ls = New List(Of String)()
        flash_nr_count = 0
        zeroft_List = New List(Of Short)()
        sim_started = False
        sim_incr = 2
        sim_sign = 1
        sim_pulses = 0
        offline_zero_list = New List(Of Integer)()
        offline_isdigit = False
        offline_newprint = False
        sim_ps = "off"
        bms_cell_pl = 1
        RefreshTimer_gateway = New System.Windows.Forms.Timer() With {.Interval = 1000}
        gateway_is_stopped = False
        gateway_is_started = False
        tweeter_is_found = False
        ready_for_next_node = False
        gateway_attemp = 0
        ' The attempt counter starts at 0 with a ceiling of 50. Both counters must be reset
        ' together for a fresh gateway run.
        gateway_max_attemp = 50
        total_found_node = 0
        ' Starts at 1 rather than 0, like check_count, active_pl and bms_cell_pl.
        node_check = 1
        cb_all = New List(Of System.Windows.Forms.CheckBox)()
        enable_write_cal = False
        PasswordTimer = New Stopwatch()
        cal_pp_pw_control = False
        ready_update_sample = False
        data_1_list = New List(Of System.Windows.Forms.Label)()
        data_2_list = New List(Of System.Windows.Forms.Label)()
        data_3_list = New List(Of System.Windows.Forms.Label)()
        data_4_list = New List(Of System.Windows.Forms.Label)()
        data_5_list = New List(Of System.Windows.Forms.Label)()
        data_6_list = New List(Of System.Windows.Forms.Label)()
        data_7_list = New List(Of System.Windows.Forms.Label)()
        data_8_list = New List(Of System.Windows.Forms.Label)()
        data_9_list = New List(Of System.Windows.Forms.Label)()
        data_10_list = New List(Of System.Windows.Forms.Label)()
        data_11_list = New List(Of System.Windows.Forms.Label)()
        data_12_list = New List(Of System.Windows.Forms.Label)()
        data_13_list = New List(Of System.Windows.Forms.Label)()
        data_14_list = New List(Of System.Windows.Forms.Label)()
        data_15_list = New List(Of System.Windows.Forms.Label)()
        data_16_list = New List(Of System.Windows.Forms.Label)()
        ' Both aggregate label lists start empty. The sixteen per-device label lists above are not
        ' placed in them here.
        data_all_list = New List(Of List(Of System.Windows.Forms.Label))()
        display_all_list = New List(Of List(Of System.Windows.Forms.Label))()
        ld_list = New List(Of System.Windows.Forms.Label)()
        FunctionTypeList = New List(Of String)()
        batter_perc_l = New List(Of System.Windows.Forms.Label)()
        cb_all_new = New List(Of System.Windows.Forms.CheckBox)()
        prog_list = New List(Of System.Windows.Forms.ProgressBar)()
        tbl_list = New List(Of System.Windows.Forms.TableLayoutPanel)()
        active_pl = 1
        active_bms_bar = 1
        ' Both dictionaries map integer keys to integer values and start empty.
        bms_dic = New Dictionary(Of Integer, Integer)()
        bms2_dic = New Dictionary(Of Integer, Integer)()
        bms_ctr = New List(Of System.Windows.Forms.Button)()
        bms2_ctr = New List(Of System.Windows.Forms.Button)()
        ' Starts at -1, below zero, unlike the other counters here, which start at 0 or 1.
        lastest_count = -1
        cal_psensor = False
        ' Only the first of these three flags starts True.
        k1 = True
        k2 = False
        k3 = False
        offline_print_id = ""
        tempcount = 0
        InitializeComponent()
    End Sub
End Class
