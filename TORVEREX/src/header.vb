Imports System.ComponentModel

''' <summary>
''' Holds the tool's shared enumerations, fixed limits, labels and paths as module-level members
''' that the whole namespace can read without qualification. Most values are compile-time constants,
''' but HW_CFGFILE, DEFAULT_SLU_ADDRESS, DOC_PATH and DOC_PATH_BEST are fields set once when the
''' module initialises. Only the two document paths change after that, and only through UpdatePaths.
''' PROJECT_PARENTFOLDER is worked out on every read from the stored product edition, so it follows
''' whatever edition the settings hold.
''' </summary>
Public Module header

    ''' <summary>
    ''' NONE is listed first, so it is the zero value and the default of an uninitialised KeyType.
    ''' </summary>
    Public Enum KeyType
        NONE
        MUSIC_KEY
        ALARM_KEY
        MESSAGE_KEY
        MIC_KEY
        ALL_KEY
        DIALER_KEY
        ETH_KEY
        CMD_KEY
        F
        A
        output
        ALM_LOOP_F0
        ALM_LOOP_F1
        ' Other names of the values above: the loop keys (ETH_KEY, CMD_KEY) are the PRELOOP ones.
        MUSIC = MUSIC_KEY
        GENERIC = ALARM_KEY
        NORMAL = MESSAGE_KEY
        PTT = MIC_KEY
        Everybody = ALL_KEY
        Dialer = DIALER_KEY
        BELL = DIALER_KEY
        PTT_PRELOOP = ETH_KEY
        PRELOOP = CMD_KEY
    End Enum


    Public Enum RepoType
        SLU_REPO
        ZAC_REPO
        ''' <summary>
        ''' These explicit values keep the two members apart from the implicit 0 and 1, so a member
        ''' added after ZAC_REPO gets 2 without colliding.
        ''' </summary>
        COMBINED_REPO = 99
        REPO_ERROR = 100
        ' Other names: the SLU repository holds the .slu audio files, the ZAC one the zone messages.
        SLU_TYPE = SLU_REPO
        kbd_repo = SLU_REPO
        repo1 = SLU_REPO
        PRIMARY = SLU_REPO
        Source = SLU_REPO
        FIRMWARE = SLU_REPO
        AUDIO_REPO = SLU_REPO
        ZAC_TYPE = ZAC_REPO
        mml_repo = ZAC_REPO
        repo2 = ZAC_REPO
        STOCK = ZAC_REPO
        Dest = ZAC_REPO
        MSG = ZAC_REPO
        SOUND = ZAC_REPO
        AUDIO = ZAC_REPO
    End Enum

    ''' <summary>
    ''' The flag enums below set 0 and 1 explicitly, so reordering their members cannot change the
    ''' number each one stands for.
    ''' </summary>
    Public Enum KEYEN
        DISABLED = &H0
        ENABLED = &H1
        OFF = DISABLED
        disable = DISABLED
        [On] = ENABLED
        enable = ENABLED
    End Enum


    Public Enum GPIEN
        DISABLED = &H0
        ENABLED = &H1
        OFF = DISABLED
        [On] = ENABLED
        ENABLE = ENABLED
    End Enum


    Public Enum GPIMODE
        PTT = &H0
        ON_OFF = &H1
        PULSE = ON_OFF
        OUTPUT = ON_OFF
    End Enum


    Public Enum GPITRIG
        FALLING_EDGE = &H0
        RISING_EDGE = &H1
        HIGH_LEVEL = RISING_EDGE
    End Enum


    ''' <summary>
    ''' NONE is not first here: KBD1 is 0 and NONE is 3, so a default KbdType means KBD1, not no
    ''' keyboard.
    ''' </summary>
    Public Enum KbdType
        KBD1
        KBD6
        KBDD
        NONE
        KBVVF
        KBVVFP
        KBISP1000
        KBATI1000
        BM1V2
        BMD2
        BM7V2
        AP101G
        BMD110
        B1C101
        B1C107
        IPS100
        MVF101
        ENTRANCE_TINY
        VIDEO
        DIALER10413
        DIALER10425
        DIALER10430
        ' Other names of the models above, as the device type codes of compilerKBD tell them.
        BM1_TOUCH = KBD1
        CMP_ESP32 = KBD1
        BM_TOUCH = KBD6
        CMP_ESP32_OLD = KBD6
        BM2 = KBDD
        BPT7V2 = KBDD
        DEVICE_AUDIO = KBDD
        VVF = KBVVF
        VVF_EXP = KBVVF
        VVF_VA = KBVVF
        ATT = KBVVF
        VIMAR_SMARTWIFI_RELAY_1 = KBVVF
        VVFP_EXP = KBVVFP
        GE = KBVVFP
        VIMAR_SMARTWIFI_RELAY_2 = KBVVFP
        TMA_1000 = KBISP1000
        VIMAR_SMARTWIFI_LIGHT = KBISP1000
        ATI_1000 = KBATI1000
        ATI1000R = KBATI1000
        VIMAR_SMARTWIFI_SHUTTER = KBATI1000
        VALUE_BTN = BM1V2
        VALUE_IND = BMD2
        BM7_TOUCH_V2 = BM7V2
    End Enum


    Public Enum WAVETYPE
        SLU_WAVE
        ZAC_WAVE
        ZAC_MP3
        NONE = SLU_WAVE
        SD = SLU_WAVE
        ZAC = ZAC_WAVE
        MP3 = ZAC_MP3
    End Enum

    Public Enum AudioType
        NONE
        MSG_ZAC_0
        MSG_ZAC_1
        WAVE_FILE
        MIC
        MUSIC
        ETH
        WAVE_ETH
        CMD_MSG_ZAC_0
        CMD_MSG_ZAC_1
        CMD_WAV_FILE
        CMD_MIC
        CMD_MUSIC
        MANUAL_MSG_ZAC_0
        MANUAL_MSG_ZAC_1
        ''' <summary>
        ''' A zone's own message file, looked up in the message repository by convMSGID.
        ''' </summary>
        MSG_ZAC
        SECURTALK_MSG_START
        SECURTALK_MSG
        SOUND_MSG
        CHANGE_VOLUME
        CMD_MSG_EV6Z
        MSG_VA_M2
        BEEP
        TTS_BEEP
        UNKNOWN
        ' Other names of the values above; the loop (CMD_, ETH) ones are what the compilers map them to.
        no_audio = NONE
        [Default] = WAVE_FILE
        WAVE = WAVE_FILE
        DEFAULT_LOOP = CMD_WAV_FILE
        AT_CMD_MUSIC = CMD_WAV_FILE
        GATE_PLAY_WAV_FILE = CMD_WAV_FILE
        PC_mic = MIC
        MIC_KEY = MIC
        MONITOR = MIC
        Viva_Voce = MIC
        Microfone = WAVE_ETH
        ETH_ZNTD_000 = ETH
        MIC_LOOP = ETH
        ViVa_voceLoop = ETH
        Noise = ETH
        MUSIC_LOOP = CMD_MUSIC
        Mex1 = MSG_ZAC_0
        AudioFile = MSG_ZAC_0
        TEMP_MSG_ZAC_0 = MSG_ZAC_0
        Mex2 = MSG_ZAC_1
        LiveMessage = MSG_ZAC_1
        TEMP_MSG_ZAC_1 = MSG_ZAC_1
        Mex1Loop = CMD_MSG_ZAC_0
        AT_MICROFONE = CMD_MSG_ZAC_0
        Mex2Loop = CMD_MSG_ZAC_1
        AT_CMD_LIVE = CMD_MSG_ZAC_1
        MSG = MSG_ZAC
        SYST = MSG_ZAC
    End Enum


    Public Enum PackType
        NONE
        SOUND_PACKET
        AUTO = NONE
        SOUND = SOUND_PACKET
        EP_TYPE_SOUNDPACK = SOUND_PACKET
        GPI = SOUND_PACKET
        GPIOtoZAC = SOUND_PACKET
        TYPE_INPUT = SOUND_PACKET
    End Enum


    Public Enum AudioCH
        MONO
        STEREO
        CH_ERROR
    End Enum


    Public Const BESTLOOP_VERSION As String = "2.20.6"
    Public Const SHORT_APP_NAME As String = "SELROVIO " & BESTLOOP_VERSION
    Public Const STARTUPFILE As String = "Startup.cfg"
    Public Const PLANT_ID As String = "1"
    Public Const CRIPTO_KEY As String = "20-10-17-08-19-83-20-10"
    Public Const APP_NAME As String = "Blueprint Loop Setup Tool ( Ver. " & BESTLOOP_VERSION & " )"

    Public HW_CFGFILE As String = System.AppDomain.CurrentDomain.BaseDirectory + "\hw_cfg.ini"

    ''' <summary>
    ''' With PLANT_ID "1" this gives "1:1:1".
    ''' </summary>
    Public DEFAULT_SLU_ADDRESS As String = String.Format("{0}:1:1", TORVEREX.header.PLANT_ID)

    ''' <summary>
    ''' Each read calls LoadSoftwareType, which re-reads the settings and also updates
    ''' CurrentSoftwareType. Any edition not matched by the first two tests falls to the last folder
    ''' name.
    ''' </summary>
    Public ReadOnly Property PROJECT_PARENTFOLDER As String
        Get

            Dim _name As String
            If AppConfiguration.LoadSoftwareType = SoftwareTypeEnum.Bravotro Then
                ' Folder names start with a backslash so they can be appended straight onto a base
                ' path.
                _name = "\VoiceManager"
            Else
                If AppConfiguration.LoadSoftwareType = SoftwareTypeEnum.Blueprint Then
                    _name = PROJECT_BEST_PARENTFOLDER
                Else
                    _name = "\NotiSoundManager"
                End If
            End If
            Return _name
        End Get
    End Property

    Public DOC_PATH As String = SettingsManager.getDEFAULT_STORE_PATH() ' CONTIENE VOICE MESSAGE E PROJECT
    Public DOC_PATH_BEST As String = SettingsManager.getDEFAULT_STORE_PATH() ' CONTIENE VOICE MESSAGE E PROJECT
    ''' <summary>
    ''' Both document paths always get the same value, which keeps them in step.
    ''' </summary>
    Public Sub UpdatePaths(newPath As String)
        DOC_PATH = newPath
        DOC_PATH_BEST = newPath
    End Sub
    Public Const PROJECT_BEST_PARENTFOLDER As String = "\SafeSoundsManager"
    Public Const PROJECT_BEST_WAVE_FOLDER As String = "MESSAGES ARCHIVE"


#Region "New APPCONFIG PARAM"
    Public Const SLU_WAVE_BIT_SAMPLE As Integer = 8
    Public Const ZAC_WAVE_BIT_SAMPLE As Integer = 8

    ''' <summary>
    ''' At 8 bits mono, one byte holds one sample, so a second of audio is 32000 bytes here and
    ''' 12000 bytes at the ZAC rate.
    ''' </summary>
    Public Const SLU_WAVE_FREQ_SAMPLE As Integer = 32000
    Public Const ZAC_WAVE_FREQ_SAMPLE As Integer = 12000

    Public Const SLU_WAVE_AUDIO_CH As AudioCH = AudioCH.MONO
    Public Const ZAC_WAVE_AUDIO_CH As AudioCH = AudioCH.MONO


#End Region

#Region "KEYBOARD PARAM"

    Public Const labelSLU As String = "EV6Z-VA"
    Public Const labelECU As String = "EV8Z-VA"
    Public Const labelKBD1 As String = "BM1T-VA"
    Public Const labelBM1V2 As String = "BM1V2"
    Public Const labelBMD2 As String = "BMD2"
    Public Const labelKBD6 As String = "BM7T-VA"
    Public Const labelKBDD As String = "BMD-VA"
    Public Const labelKBVVF As String = "VVF-SA"

    ' Keyboard param for zac message composition
    Public Const ZAC_DEFAULT_TEST_WINDOW As Integer = 10 ' 10 Seconds
    Public Const ZAC_DEFAULT_FAIL_THRESHOLD As Integer = 5 ' ADC Step
    Public Const ZAC_DEFAULT_LINE_VOLTAGE As Integer = 100 ' 01.00 Volts
    Public Const ZAC_DEFAULT_DELTA_V As Integer = 10        ' SETUP DELTA ON VOLTAGE PARAM

    Public Const ZAC_DEFAULT_DELTA_LOAD As Integer = 10        ' SETUP DELTA ON LOAD PARAM

    Public Const labelKBVVFP As String = "VVFP-VA"
    Public Const labelKBISP1000 As String = "KBISP1000"
    Public Const labelKBATI1000 As String = "KBATI1000"
    Public Const labelBM7V2 As String = "BM7V2"

#End Region


#Region "Default value and Key List"
    Public PRIORITY_DEFAULT As Integer = 10
    Public VOLUME_DEFAULT As Integer = -3
    ''' <summary>
    ''' The array uses key-name constants declared at the end of the module; because they are
    ''' constants, their values already exist when the array is built.
    ''' </summary>
    Public SW_KEYS_LIST() As String = {ZAC_MSG_KEY, REC_KBD_KEY, VIRTUAL_KBD_KEY}
#End Region

#Region "block param"
    Public Const MAXIMUM_KEYBOARD_BUS As Integer = 54
    Public Const MAXIMUM_DAB_ENTRIES As Integer = 999

#End Region


    Public Const MAXIMUM_SLU_REPO_MSG As Integer = 999
    Public Const LEN_PE As Integer = 32
    Public Const LEN_ADDR As Integer = 32
    Public Const LEN_SRC As Integer = 16
    Public Const LEN_DAB As Integer = 4
    Public Const lenNAME As Integer = 10
    Public Const lenADDR As Integer = 16
    Public Const ECU_SLOT_NUM As Integer = 8


#Region "CONSTANT TERMINAl"

    Public Const TERMINAL_SUPERVISOR As Integer = 0
    Public Const TERMINAL_SMARTUPS As Integer = 1
    Public Const TERMINAL_PM544 As Integer = 2
    Public Const TERMINAL_PM544_SMART As Integer = 3
#End Region

#Region "temp sub dir"
    Public Const TEMP_SUBDIR As String = "tmp"
    Public Const OPT_SUBDIR As String = "opt"
    Public Const BIN_SUBDIR As String = "bin"
    Public Const DOT_MODEL_FILENAME As String = "CMD6_CMDD.dot"
    ''' <summary>
    ''' The slashes on both sides let this sit between a base path and a file name.
    ''' </summary>
    Public Const SLU_REPO_DIRNAME As String = "\MESSAGES\"

#End Region
    Public Const ZAC_MSG_KEY As String = "ZAC_MSG"
    Public Const REC_KBD_KEY As String = "REC_KBD"
    Public Const VIRTUAL_KBD_KEY As String = "VIRTUAL_KBD"


End Module
