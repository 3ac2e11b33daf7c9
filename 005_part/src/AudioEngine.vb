' Exposes the native BASS audio library and its add-on DLLs (WASAPI output, mixer, CD, codecs,
' MIDI, encoders, visual plugins, tag reading) as Declare and DllImport entry points, together
' with the constants, enums, structures and callback delegates those calls take. Native code fills
' the structures in place, returns Integer handles and calls back through the delegates. Shared
' fields carry process-wide state: the channel WasapiOutput reads from, the current visual plugin
' handle and size, and the init flags for the bass_sfx.dll and bass_winamp.dll layers.
' LoadSfxPlugin runs InitSfx before any plugin call and replaces the previous plugin; the other
' helpers turn versions, error codes, pointers, durations and channel counts into text.
Imports System.Runtime.InteropServices

''' <summary>
''' Every Declare statement inside a class is implicitly Shared, so the native entry points are
''' called as AudioEngine.Name without an instance, and the DllImport functions are marked Shared
''' explicitly. GetVersionText, ErrorDescription, the Mixer* wrappers and the formatting helpers are
''' instance members and need an AudioEngine object, while InitSfx, LoadSfxPlugin, InitWinamp,
''' UnloadWinamp, FreeStream, ChannelState and WasapiOutput are Shared.
''' </summary>
Public Class AudioEngine

#Region "BASS_WASAPI"

    ''' <summary>
    ''' WASAPI error numbers start at 5000, outside the core BASS_ERROR_* range, and ErrorCode has
    ''' no members for them. Compare the result of BASS_ErrorGetCode as an Integer for these;
    ''' ErrorDescription falls to its Case Else and returns an empty string for them.
    ''' </summary>
    Public Const BASS_ERROR_WASAPI As Integer = 5000
    Public Const BASS_ERROR_WASAPI_BUFFER As Integer = 5001
    Public Const BASS_ERROR_WASAPI_CATEGORY As Integer = 5002
    Public Const BASS_ERROR_WASAPI_DENIED As Integer = 5003
    ''' <summary>
    ''' Device type codes are plain values from 0 to 10, not bits, so compare DeviceInfo.Type with =
    ''' rather than testing it with And.
    ''' </summary>
    Public Const BASS_WASAPI_TYPE_NETWORKDEVICE As Integer = 0
    Public Const BASS_WASAPI_TYPE_SPEAKERS As Integer = 1
    Public Const BASS_WASAPI_TYPE_LINELEVEL As Integer = 2
    Public Const BASS_WASAPI_TYPE_HEADPHONES As Integer = 3
    Public Const BASS_WASAPI_TYPE_MICROPHONE As Integer = 4
    Public Const BASS_WASAPI_TYPE_HEADSET As Integer = 5
    Public Const BASS_WASAPI_TYPE_HANDSET As Integer = 6
    Public Const BASS_WASAPI_TYPE_DIGITAL As Integer = 7
    Public Const BASS_WASAPI_TYPE_SPDIF As Integer = 8
    Public Const BASS_WASAPI_TYPE_HDMI As Integer = 9
    Public Const BASS_WASAPI_TYPE_UNKNOWN As Integer = 10
    ''' <summary>
    ''' Device state flags are single bits tested against DeviceInfo.Flags with And; for example
    ''' Flags = 24 means BASS_DEVICE_LOOPBACK Or BASS_DEVICE_INPUT, and 24 And BASS_DEVICE_UNPLUGGED
    ''' is 0, so that device counts as plugged in.
    ''' </summary>
    Public Const BASS_DEVICE_LOOPBACK As Integer = 8
    Public Const BASS_DEVICE_INPUT As Integer = 16
    Public Const BASS_DEVICE_UNPLUGGED As Integer = 32
    Public Const BASS_DEVICE_DISABLED As Integer = 64
    ''' <summary>
    ''' Flags for BASS_WASAPI_Init and BASS_WASAPI_CheckFormat are bits combined with Or, for
    ''' example BASS_WASAPI_EXCLUSIVE Or BASS_WASAPI_EVENT = 17.
    ''' </summary>
    Public Const BASS_WASAPI_EXCLUSIVE As Integer = 1
    Public Const BASS_WASAPI_AUTOFORMAT As Integer = 2
    Public Const BASS_WASAPI_BUFFER As Integer = 4
    Public Const BASS_WASAPI_EVENT As Integer = 16
    Public Const BASS_WASAPI_SAMPLES As Integer = 32
    Public Const BASS_WASAPI_DITHER As Integer = 64
    Public Const BASS_WASAPI_RAW As Integer = 128
    Public Const BASS_WASAPI_ASYNC As Integer = 256
    ''' <summary>
    ''' Stream categories occupy the four bits in BASS_WASAPI_CATEGORY_MASK (&amp;HF000) and are
    ''' multiples of 4096, so only one can be set. Worked example: BASS_WASAPI_EXCLUSIVE Or
    ''' BASS_WASAPI_CATEGORY_MOVIE = 1 Or 40960 = 40961, and 40961 And 61440 = 40960, which recovers
    ''' the movie category without the other flag.
    ''' </summary>
    Public Const BASS_WASAPI_CATEGORY_MASK As Integer = 61440
    Public Const BASS_WASAPI_CATEGORY_OTHER As Integer = 0
    Public Const BASS_WASAPI_CATEGORY_FOREGROUNDONLYMEDIA As Integer = 4096
    Public Const BASS_WASAPI_CATEGORY_BACKGROUNDCAPABLEMEDIA As Integer = 8192
    Public Const BASS_WASAPI_CATEGORY_COMMUNICATIONS As Integer = 12288
    Public Const BASS_WASAPI_CATEGORY_ALERTS As Integer = 16384
    Public Const BASS_WASAPI_CATEGORY_SOUNDEFFECTS As Integer = 20480
    Public Const BASS_WASAPI_CATEGORY_GAMEEFFECTS As Integer = 24576
    Public Const BASS_WASAPI_CATEGORY_GAMEMEDIA As Integer = 28672
    Public Const BASS_WASAPI_CATEGORY_GAMECHAT As Integer = 32768
    Public Const BASS_WASAPI_CATEGORY_SPEECH As Integer = 36864
    Public Const BASS_WASAPI_CATEGORY_MOVIE As Integer = 40960
    Public Const BASS_WASAPI_CATEGORY_MEDIA As Integer = 45056
    ''' <summary>
    ''' Sample format codes are sequential values 0 to 4, so exactly one is chosen and they are
    ''' never Or-ed together.
    ''' </summary>
    Public Const BASS_WASAPI_FORMAT_FLOAT As Integer = 0
    Public Const BASS_WASAPI_FORMAT_8BIT As Integer = 1
    Public Const BASS_WASAPI_FORMAT_16BIT As Integer = 2
    Public Const BASS_WASAPI_FORMAT_24BIT As Integer = 3
    Public Const BASS_WASAPI_FORMAT_32BIT As Integer = 4
    ''' <summary>
    ''' Curve codes tell BASS_WASAPI_SetVolume and BASS_WASAPI_GetVolume how to read the volume
    ''' number. BASS_WASAPI_VOL_SESSION is the bit 8, above the curve values 0 to 2, so it can be
    ''' added to one of them, e.g. BASS_WASAPI_CURVE_LINEAR Or BASS_WASAPI_VOL_SESSION = 9.
    ''' </summary>
    Public Const BASS_WASAPI_CURVE_DB As Integer = 0
    Public Const BASS_WASAPI_CURVE_LINEAR As Integer = 1
    Public Const BASS_WASAPI_CURVE_WINDOWS As Integer = 2
    Public Const BASS_WASAPI_VOL_SESSION As Integer = 8
    Public Const WASAPIPROC_PUSH As Integer = 0
    Public Const WASAPIPROC_BASS As Integer = -1
    ''' <summary>
    ''' Notification codes 0 to 3 are distinct values, while BASS_WASAPI_NOTIFY_FAILED is 256, a
    ''' separate bit above all of them.
    ''' </summary>
    Public Const BASS_WASAPI_NOTIFY_ENABLED As Integer = 0
    Public Const BASS_WASAPI_NOTIFY_DISABLED As Integer = 1
    Public Const BASS_WASAPI_NOTIFY_DEFOUTPUT As Integer = 2
    Public Const BASS_WASAPI_NOTIFY_DEFINPUT As Integer = 3
    Public Const BASS_WASAPI_NOTIFY_FAILED As Integer = 256
    ''' <summary>
    ''' Handle of the BASS channel that WasapiOutput pulls sample data from. It is read on every
    ''' callback, so it must hold a live channel before WASAPI output starts, and assigning a new
    ''' handle redirects output from the next callback on.
    ''' </summary>
    Public Shared WasapiChannel As Integer

#End Region

#Region "BASS_APE - APE Plugin"

    ''' <summary>
    ''' Stream type code for APE, compared with ChannelInfo.Type. BASS_APE_UNICODE is the Integer
    ''' sign bit (&amp;H80000000 reads as -2147483648), so combine it with other flags using Or,
    ''' which stays correct even if the bit is already set.
    ''' </summary>
    Public Const BASS_CTYPE_STREAM_APE As Integer = 67328
    Public Const BASS_APE_UNICODE As Integer = &H80000000

#End Region

#Region "TAGS"

    Public Shared TagsEnabled As Boolean = False

#End Region

#Region "Visualisations"

    ''' <summary>
    ''' Handle of the current visual plugin: 0 before any load, a positive handle while one is
    ''' loaded, and -1 after a create that failed or threw. LoadSfxPlugin stops and frees it only
    ''' when it is greater than 0.
    ''' </summary>
    Public Shared SfxPluginHandle As Integer
    ''' <summary>
    ''' Set only by InitSfx, once BASS_SFX_Init returns True.
    ''' </summary>
    Public Shared SfxInitialized As Boolean = False

#End Region

#Region "Winamp_Plugins"

    ''' <summary>
    ''' Set by InitWinamp and cleared by UnloadWinamp; while it is True, UnloadWinamp unloads
    ''' whatever handle WinampPlugin holds at that moment.
    ''' </summary>
    Public Shared WinampInitialized As Boolean = False
    Public Shared WinampPlugin As Integer
    Public Shared WinampStream As Integer
    Public Shared WinampInfo As Integer
    ''' <summary>
    ''' File, width and height of the last visual plugin LoadSfxPlugin created successfully.
    ''' LoadSfxPlugin clears the file name before a fresh InitSfx but leaves the two size fields as
    ''' they were.
    ''' </summary>
    Private Shared sfxPluginFile As String
    Private Shared sfxWidth As Integer
    Private Shared sfxHeight As Integer

#End Region

#Region "BASS_ADDON_WAVEPACK"

    ''' <summary>
    ''' Like every BASS_CTYPE_* constant here, this value is compared with ChannelInfo.Type after
    ''' BASS_ChannelGetInfo to tell which decoder produced a channel.
    ''' </summary>
    Public Const BASS_CTYPE_STREAM_WV As Integer = 66816
    Public Const BASS_WV_OPTION_12 As Integer = 12
    Public Const BASS_WV_OPTION_13 As Integer = 13

#End Region

#Region "CD"

    ''' <summary>
    ''' The same number can mean different things in different groups: 66048 is
    ''' BASS_CONFIG_CD_FREEOLD, BASS_CTYPE_STREAM_CD and BASS_SYNC_MIXER_ENVELOPE, so the call it is
    ''' passed to decides its meaning.
    ''' </summary>
    Public Const BASS_CONFIG_CD_FREEOLD As Integer = 66048
    ''' <summary>
    ''' Drive capability bits are powers of two tested with And; for example a flags value of
    ''' 16777227 is 16777216 + 8 + 2 + 1, so BASS_CD_RWFLAG_READCDDA, READDVD, READCDRW and READCDR
    ''' are set and every other bit test gives 0.
    ''' </summary>
    Public Const BASS_CD_RWFLAG_READCDR As Integer = 1
    Public Const BASS_CD_RWFLAG_READCDRW As Integer = 2
    Public Const BASS_CD_RWFLAG_READCDRW2 As Integer = 4
    Public Const BASS_CD_RWFLAG_READDVD As Integer = 8
    Public Const BASS_CD_RWFLAG_READDVDR As Integer = 16
    Public Const BASS_CD_RWFLAG_READDVDRAM As Integer = 32
    Public Const BASS_CD_RWFLAG_READANALOG As Integer = 65536
    Public Const BASS_CD_RWFLAG_READM2F1 As Integer = 1048576
    Public Const BASS_CD_RWFLAG_READM2F2 As Integer = 2097152
    Public Const BASS_CD_RWFLAG_READMULTI As Integer = 4194304
    Public Const BASS_CD_RWFLAG_READCDDA As Integer = 16777216
    Public Const BASS_CD_RWFLAG_READCDDASIA As Integer = 33554432
    Public Const BASS_CD_RWFLAG_READSUBCHAN As Integer = 67108864
    Public Const BASS_CD_RWFLAG_READSUBCHANDI As Integer = 134217728
    Public Const BASS_CD_RWFLAG_READC2 As Integer = 536870912
    Public Const BASS_CD_RWFLAG_READISRC As Integer = 1073741824
    ''' <summary>
    ''' Sub-channel options are the bits 512 and 1024, added to CD stream creation flags with Or.
    ''' </summary>
    Public Const BASS_CD_SUBCHANNEL As Integer = 512
    Public Const BASS_CD_SUBCHANNEL_NOHW As Integer = 1024
    Public Const BASS_ERROR_NOCD As Integer = 1000
    ''' <summary>
    ''' Door actions are distinct values 0 to 3 passed one at a time as the action argument of
    ''' BASS_CD_Door.
    ''' </summary>
    Public Const BASS_CD_DOOR_CLOSE As Integer = 0
    Public Const BASS_CD_DOOR_OPEN As Integer = 1
    Public Const BASS_CD_DOOR_LOCK As Integer = 2
    Public Const BASS_CD_DOOR_UNLOCK As Integer = 3
    ''' <summary>
    ''' Identifier kinds for the id argument of BASS_CD_GetID; 1 to 5 are plain values, while
    ''' BASS_CDID_ISRC is 256.
    ''' </summary>
    Public Const BASS_CDID_UPC As Integer = 1
    Public Const BASS_CDID_CDDB As Integer = 2
    Public Const BASS_CDID_CDDB2 As Integer = 3
    Public Const BASS_CDID_TEXT As Integer = 4
    Public Const BASS_CDID_CDPLAYER As Integer = 5
    Public Const BASS_CDID_ISRC As Integer = 256
    Public Const BASS_CTYPE_STREAM_CD As Integer = 66048
    Public Const BASS_CD_OPTION_6 As Integer = 6
    Public Const BASS_CD_OPTION_7 As Integer = 7

#End Region

#Region "AAC"

    ''' <summary>
    ''' AAC and MP4 streams get consecutive but separate type codes, so code that handles both must
    ''' test each value.
    ''' </summary>
    Public Const BASS_CTYPE_STREAM_AAC As Integer = 68352
    Public Const BASS_CTYPE_STREAM_MP4 As Integer = 68353

#End Region

#Region "WMA"

    ''' <summary>
    ''' BASS_ERROR_WMA_LICENSE and BASS_ERROR_NOCD are both 1000, so an error number of 1000 is read
    ''' according to which add-on's call just failed. The Short constants widen to Integer wherever
    ''' an Integer is expected.
    ''' </summary>
    Public Const BASS_ERROR_WMA_LICENSE As Integer = 1000
    Public Const BASS_ERROR_WMA_WM9 As Short = 1001
    Public Const BASS_ERROR_WMA_DENIED As Short = 1002
    ''' <summary>
    ''' WMA encoder flag bits 65536 and 131072, combined with Or into the flags of the
    ''' BASS_WMA_EncodeOpen* calls.
    ''' </summary>
    Public Const BASS_WMA_ENCODE_TAGS As Integer = 65536
    Public Const BASS_WMA_ENCODE_SCRIPT As Integer = 131072
    Public Const BASS_CONFIG_WMA_BASE As Integer = 65536
    ''' <summary>
    ''' Text encodings 0 to 2 for the form argument of BASS_WMA_EncodeSetTag.
    ''' </summary>
    Public Const BASS_WMA_TAG_ANSI As Short = 0
    Public Const BASS_WMA_TAG_UNICODE As Short = 1
    Public Const BASS_WMA_TAG_UTF8 As Short = 2

#End Region

#Region "FLAC"

    Public Const BASS_CTYPE_STREAM_FLAC As Integer = 67840

#End Region

#Region "Main"

    ''' <summary>
    ''' Core type codes: samples and recordings are small values, stream types start at 65536
    ''' (&amp;H10000) and tracker music types at 131072 (&amp;H20000); for example
    ''' BASS_CTYPE_STREAM_MP3 is 65536 + 5 and BASS_CTYPE_MUSIC_MO3 is 131072 + 256.
    ''' </summary>
    Public Const BASS_CTYPE_SAMPLE As Integer = 1
    Public Const BASS_CTYPE_RECORD As Integer = 2
    Public Const BASS_CTYPE_STREAM As Integer = 65536
    Public Const BASS_CTYPE_STREAM_WMA As Integer = 65537
    Public Const BASS_CTYPE_STREAM_OGG As Integer = 65538
    Public Const BASS_CTYPE_STREAM_MP1 As Integer = 65539
    Public Const BASS_CTYPE_STREAM_MP2 As Integer = 65540
    Public Const BASS_CTYPE_STREAM_MP3 As Integer = 65541
    Public Const BASS_CTYPE_MUSIC_MOD As Integer = 131072
    Public Const BASS_CTYPE_MUSIC_MTM As Integer = 131073
    Public Const BASS_CTYPE_MUSIC_S3M As Integer = 131074
    Public Const BASS_CTYPE_MUSIC_XM As Integer = 131075
    Public Const BASS_CTYPE_MUSIC_IT As Integer = 131076
    Public Const BASS_CTYPE_MUSIC_MO3 As Integer = 131328
    ''' <summary>
    ''' Numeric truth values for Integer-returning calls; the declarations that return FlagState use
    ''' Off and On with the same 0 and 1.
    ''' </summary>
    Public Const BASSTRUE As Integer = 1
    Public Const BASSFALSE As Integer = 0
    ''' <summary>
    ''' Each BASS_ERROR_* value here equals the ErrorCode member with the same number, for example
    ''' BASS_ERROR_HANDLE and ErrorCode.InvalidHandle are both 5, so either form can be compared
    ''' with the result of BASS_ErrorGetCode.
    ''' </summary>
    Public Const BASS_OK As Integer = 0
    Public Const BASS_ERROR_MEM As Integer = 1
    Public Const BASS_ERROR_FILEOPEN As Integer = 2
    Public Const BASS_ERROR_DRIVER As Integer = 3
    Public Const BASS_ERROR_BUFLOST As Integer = 4
    Public Const BASS_ERROR_HANDLE As Integer = 5
    Public Const BASS_ERROR_FORMAT As Integer = 6
    Public Const BASS_ERROR_POSITION As Integer = 7
    Public Const BASS_ERROR_INIT As Integer = 8
    Public Const BASS_ERROR_START As Integer = 9
    Public Const BASS_ERROR_ALREADY As Integer = 14
    Public Const BASS_ERROR_NOTPAUSED As Integer = 16
    Public Const BASS_ERROR_NOTAUDIO As Integer = 17
    Public Const BASS_ERROR_NOCHAN As Integer = 18
    Public Const BASS_ERROR_ILLTYPE As Integer = 19
    Public Const BASS_ERROR_ILLPARAM As Integer = 20
    Public Const BASS_ERROR_NO3D As Integer = 21
    Public Const BASS_ERROR_NOEAX As Integer = 22
    Public Const BASS_ERROR_DEVICE As Integer = 23
    Public Const BASS_ERROR_NOPLAY As Integer = 24
    Public Const BASS_ERROR_FREQ As Integer = 25
    Public Const BASS_ERROR_NOTFILE As Integer = 27
    Public Const BASS_ERROR_NOHW As Integer = 29
    Public Const BASS_ERROR_EMPTY As Integer = 31
    Public Const BASS_ERROR_NONET As Integer = 32
    Public Const BASS_ERROR_CREATE As Integer = 33
    Public Const BASS_ERROR_NOFX As Integer = 34
    Public Const BASS_ERROR_PLAYING As Integer = 35
    Public Const BASS_ERROR_NOTAVAIL As Integer = 37
    Public Const BASS_ERROR_DECODE As Integer = 38
    Public Const BASS_ERROR_DX As Integer = 39
    Public Const BASS_ERROR_TIMEOUT As Integer = 40
    Public Const BASS_ERROR_FILEFORM As Integer = 41
    Public Const BASS_ERROR_SPEAKER As Integer = 42
    Public Const BASS_ERROR_UNKNOWN As Integer = -1
    ''' <summary>
    ''' Device flags for BASS_Init; BASS_DEVICE_MONO (2), BASS_DEVICE_LATENCY (256) and
    ''' BASS_DEVICE_SPEAKERS (2048) carry the same numbers as InitFlags.Mono, InitFlags.Latency and
    ''' InitFlags.Speakers.
    ''' </summary>
    Public Const BASS_DEVICE_8BITS As Integer = 1
    Public Const BASS_DEVICE_MONO As Integer = 2
    Public Const BASS_DEVICE_3D As Integer = 4
    Public Const BASS_DEVICE_LATENCY As Integer = 256
    Public Const BASS_DEVICE_SPEAKERS As Integer = 2048
    ''' <summary>
    ''' Capability bits tested with And against a filled Flags field such as EngineInfo.Flags or
    ''' RecordInfo.Flags; DSCAPS_EMULDRIVER and DSCCAPS_EMULDRIVER share 32, and the two CERTIFIED
    ''' bits share 64.
    ''' </summary>
    Public Const DSCAPS_CONTINUOUSRATE As Integer = 16
    Public Const DSCAPS_EMULDRIVER As Integer = 32
    Public Const DSCAPS_CERTIFIED As Integer = 64
    Public Const DSCAPS_SECONDARYMONO As Integer = 256
    Public Const DSCAPS_SECONDARYSTEREO As Integer = 512
    Public Const DSCAPS_SECONDARY8BIT As Integer = 1024
    Public Const DSCAPS_SECONDARY16BIT As Integer = 2048
    Public Const DSCCAPS_EMULDRIVER As Integer = 32
    Public Const DSCCAPS_CERTIFIED As Integer = 64
    ''' <summary>
    ''' Wave format bits double from 1 to 2048, one bit per format, so a format mask such as
    ''' RecordInfo.Formats is tested with And, e.g. Formats And WAVE_FORMAT_4S16 &lt;&gt; 0.
    ''' </summary>
    Public Const WAVE_FORMAT_1M08 As Integer = 1
    Public Const WAVE_FORMAT_1S08 As Integer = 2
    Public Const WAVE_FORMAT_1M16 As Integer = 4
    Public Const WAVE_FORMAT_1S16 As Integer = 8
    Public Const WAVE_FORMAT_2M08 As Integer = 16
    Public Const WAVE_FORMAT_2S08 As Integer = 32
    Public Const WAVE_FORMAT_2M16 As Integer = 64
    Public Const WAVE_FORMAT_2S16 As Integer = 128
    Public Const WAVE_FORMAT_4M08 As Integer = 256
    Public Const WAVE_FORMAT_4S08 As Integer = 512
    Public Const WAVE_FORMAT_4M16 As Integer = 1024
    Public Const WAVE_FORMAT_4S16 As Integer = 2048
    ''' <summary>
    ''' Several tracker music flags share values with sample and stream flags: BASS_MUSIC_AUTOFREE
    ''' equals BASS_STREAM_AUTOFREE (262144), BASS_MUSIC_DECODE equals BASS_STREAM_DECODE (2097152),
    ''' and BASS_MUSIC_MONO, LOOP, 3D, FX and FLOAT carry the same numbers as the matching
    ''' BASS_SAMPLE_* bits.
    ''' </summary>
    Public Const BASS_MUSIC_FLOAT As Integer = 256
    Public Const BASS_MUSIC_MONO As Integer = 2
    Public Const BASS_MUSIC_LOOP As Integer = 4
    Public Const BASS_MUSIC_3D As Integer = 8
    Public Const BASS_MUSIC_FX As Integer = 128
    Public Const BASS_MUSIC_AUTOFREE As Integer = 262144
    Public Const BASS_MUSIC_DECODE As Integer = 2097152
    Public Const BASS_MUSIC_RAMP As Integer = 512
    Public Const BASS_MUSIC_RAMPS As Integer = 1024
    Public Const BASS_MUSIC_SURROUND As Integer = 2048
    Public Const BASS_MUSIC_SURROUND2 As Integer = 4096
    Public Const BASS_MUSIC_FT2MOD As Integer = 8192
    Public Const BASS_MUSIC_PT1MOD As Integer = 16384
    Public Const BASS_MUSIC_CALCLEN As Integer = 32768
    Public Const BASS_MUSIC_NONINTER As Integer = 65536
    Public Const BASS_MUSIC_POSRESET As Integer = 131072
    Public Const BASS_MUSIC_STOPBACK As Integer = 524288
    Public Const BASS_MUSIC_NOSAMPLE As Integer = 1048576
    ''' <summary>
    ''' BASS_SAMPLE_FLOAT is declared as Short but holds 256 and widens to Integer when Or-ed with
    ''' the other flags.
    ''' </summary>
    Public Const BASS_SAMPLE_8BITS As Integer = 1
    Public Const BASS_SAMPLE_FLOAT As Short = 256
    Public Const BASS_SAMPLE_MONO As Integer = 2
    Public Const BASS_SAMPLE_LOOP As Integer = 4
    Public Const BASS_SAMPLE_3D As Integer = 8
    Public Const BASS_SAMPLE_SOFTWARE As Integer = 16
    Public Const BASS_SAMPLE_MUTEMAX As Integer = 32
    Public Const BASS_SAMPLE_VAM As Integer = 64
    Public Const BASS_SAMPLE_FX As Integer = 128
    ''' <summary>
    ''' These three form a two-bit field rather than independent bits: BASS_SAMPLE_OVER_VOL (65536)
    ''' Or BASS_SAMPLE_OVER_POS (131072) gives 196608, which is BASS_SAMPLE_OVER_DIST, so set
    ''' exactly one of them.
    ''' </summary>
    Public Const BASS_SAMPLE_OVER_VOL As Integer = 65536
    Public Const BASS_SAMPLE_OVER_POS As Integer = 131072
    Public Const BASS_SAMPLE_OVER_DIST As Integer = 196608
    ''' <summary>
    ''' BASS_STREAM_PRESCAN shares 131072 with BASS_SAMPLE_OVER_POS and BASS_MUSIC_POSRESET, and
    ''' BASS_STREAM_RESTRATE shares 524288 with BASS_MUSIC_STOPBACK, so the creation call the flags
    ''' go to determines which is meant.
    ''' </summary>
    Public Const BASS_STREAM_PRESCAN As Integer = 131072
    Public Const BASS_STREAM_AUTOFREE As Integer = 262144
    Public Const BASS_STREAM_RESTRATE As Integer = 524288
    Public Const BASS_STREAM_BLOCK As Integer = 1048576
    Public Const BASS_STREAM_DECODE As Integer = 2097152
    Public Const BASS_STREAM_META As Integer = 4194304
    Public Const BASS_STREAM_STATUS As Integer = 8388608
    ''' <summary>
    ''' Speaker values combine a side bit with a pair code: BASS_SPEAKER_FRONTLEFT =
    ''' BASS_SPEAKER_LEFT Or BASS_SPEAKER_FRONT = 268435456 + 16777216 = 285212672, and
    ''' BASS_SPEAKER_LFE = BASS_SPEAKER_RIGHT Or BASS_SPEAKER_CENLFE = 536870912 + 50331648 =
    ''' 587202560.
    ''' </summary>
    Public Const BASS_SPEAKER_FRONT As Integer = 16777216
    Public Const BASS_SPEAKER_REAR As Integer = 33554432
    Public Const BASS_SPEAKER_CENLFE As Integer = 50331648
    Public Const BASS_SPEAKER_REAR2 As Integer = 67108864
    Public Const BASS_SPEAKER_LEFT As Integer = 268435456
    Public Const BASS_SPEAKER_RIGHT As Integer = 536870912
    Public Const BASS_SPEAKER_FRONTLEFT As Integer = 285212672
    Public Const BASS_SPEAKER_FRONTRIGHT As Integer = 553648128
    Public Const BASS_SPEAKER_REARLEFT As Integer = 301989888
    Public Const BASS_SPEAKER_REARRIGHT As Integer = 570425344
    Public Const BASS_SPEAKER_CENTER As Integer = 318767104
    Public Const BASS_SPEAKER_LFE As Integer = 587202560
    Public Const BASS_SPEAKER_REAR2LEFT As Integer = 335544320
    Public Const BASS_SPEAKER_REAR2RIGHT As Integer = 603979776
    ''' <summary>
    ''' Tag kinds 0 to 5 for BASS_ChannelGetTags; the first three equal TagType.Id3v1, TagType.Id3v2
    ''' and TagType.Ogg.
    ''' </summary>
    Public Const BASS_TAG_ID3 As Integer = 0
    Public Const BASS_TAG_ID3V2 As Integer = 1
    Public Const BASS_TAG_OGG As Integer = 2
    Public Const BASS_TAG_HTTP As Integer = 3
    Public Const BASS_TAG_ICY As Integer = 4
    Public Const BASS_TAG_META As Integer = 5
    ''' <summary>
    ''' Buffering modes 0 to 2, each passed as a plain value.
    ''' </summary>
    Public Const BASS_STREAMFILE_NOBUFFER As Integer = 0
    Public Const BASS_STREAMFILE_BUFFER As Integer = 1
    Public Const BASS_STREAMFILE_BUFFERPUSH As Integer = 2
    ''' <summary>
    ''' Environment numbers run from 0 to 25, and EAX_ENVIRONMENT_COUNT (26) is one past the last.
    ''' Each EAX_PRESET_* is its environment plus one, for example EAX_ENVIRONMENT_CAVE is 8 and
    ''' EAX_PRESET_CAVE is 9.
    ''' </summary>
    Public Const EAX_ENVIRONMENT_GENERIC As Integer = 0
    Public Const EAX_ENVIRONMENT_PADDEDCELL As Integer = 1
    Public Const EAX_ENVIRONMENT_ROOM As Integer = 2
    Public Const EAX_ENVIRONMENT_BATHROOM As Integer = 3
    Public Const EAX_ENVIRONMENT_LIVINGROOM As Integer = 4
    Public Const EAX_ENVIRONMENT_STONEROOM As Integer = 5
    Public Const EAX_ENVIRONMENT_AUDITORIUM As Integer = 6
    Public Const EAX_ENVIRONMENT_CONCERTHALL As Integer = 7
    Public Const EAX_ENVIRONMENT_CAVE As Integer = 8
    Public Const EAX_ENVIRONMENT_ARENA As Integer = 9
    Public Const EAX_ENVIRONMENT_HANGAR As Integer = 10
    Public Const EAX_ENVIRONMENT_CARPETEDHALLWAY As Integer = 11
    Public Const EAX_ENVIRONMENT_HALLWAY As Integer = 12
    Public Const EAX_ENVIRONMENT_STONECORRIDOR As Integer = 13
    Public Const EAX_ENVIRONMENT_ALLEY As Integer = 14
    Public Const EAX_ENVIRONMENT_FOREST As Integer = 15
    Public Const EAX_ENVIRONMENT_CITY As Integer = 16
    Public Const EAX_ENVIRONMENT_MOUNTAINS As Integer = 17
    Public Const EAX_ENVIRONMENT_QUARRY As Integer = 18
    Public Const EAX_ENVIRONMENT_PLAIN As Integer = 19
    Public Const EAX_ENVIRONMENT_PARKINGLOT As Integer = 20
    Public Const EAX_ENVIRONMENT_SEWERPIPE As Integer = 21
    Public Const EAX_ENVIRONMENT_UNDERWATER As Integer = 22
    Public Const EAX_ENVIRONMENT_DRUGGED As Integer = 23
    Public Const EAX_ENVIRONMENT_DIZZY As Integer = 24
    Public Const EAX_ENVIRONMENT_PSYCHOTIC As Integer = 25
    Public Const EAX_ENVIRONMENT_COUNT As Integer = 26
    Public Const EAX_PRESET_GENERIC As Integer = 1
    Public Const EAX_PRESET_PADDEDCELL As Integer = 2
    Public Const EAX_PRESET_ROOM As Integer = 3
    Public Const EAX_PRESET_BATHROOM As Integer = 4
    Public Const EAX_PRESET_LIVINGROOM As Integer = 5
    Public Const EAX_PRESET_STONEROOM As Integer = 6
    Public Const EAX_PRESET_AUDITORIUM As Integer = 7
    Public Const EAX_PRESET_CONCERTHALL As Integer = 8
    Public Const EAX_PRESET_CAVE As Integer = 9
    Public Const EAX_PRESET_ARENA As Integer = 10
    Public Const EAX_PRESET_HANGAR As Integer = 11
    Public Const EAX_PRESET_CARPETEDHALLWAY As Integer = 12
    Public Const EAX_PRESET_HALLWAY As Integer = 13
    Public Const EAX_PRESET_STONECORRIDOR As Integer = 14
    Public Const EAX_PRESET_ALLEY As Integer = 15
    Public Const EAX_PRESET_FOREST As Integer = 16
    Public Const EAX_PRESET_CITY As Integer = 17
    Public Const EAX_PRESET_MOUNTAINS As Integer = 18
    Public Const EAX_PRESET_QUARRY As Integer = 19
    Public Const EAX_PRESET_PLAIN As Integer = 20
    Public Const EAX_PRESET_PARKINGLOT As Integer = 21
    Public Const EAX_PRESET_SEWERPIPE As Integer = 22
    Public Const EAX_PRESET_UNDERWATER As Integer = 23
    Public Const EAX_PRESET_DRUGGED As Integer = 24
    Public Const EAX_PRESET_DIZZY As Integer = 25
    Public Const EAX_PRESET_PSYCHOTIC As Integer = 26
    ''' <summary>
    ''' Sync types are small values, with BASS_SYNC_POS and BASS_SYNC_MUSICPOS both 0; the high bits
    ''' MESSAGE, MIXTIME and ONETIME are added with Or, e.g. BASS_SYNC_END Or BASS_SYNC_MIXTIME = 2
    ''' + 1073741824 = 1073741826, and BASS_SYNC_END Or BASS_SYNC_ONETIME is the negative
    ''' -2147483646.
    ''' </summary>
    Public Const BASS_SYNC_POS As Integer = 0
    Public Const BASS_SYNC_MUSICPOS As Integer = 0
    Public Const BASS_SYNC_MUSICINST As Integer = 1
    Public Const BASS_SYNC_END As Integer = 2
    Public Const BASS_SYNC_MUSICFX As Integer = 3
    Public Const BASS_SYNC_META As Integer = 4
    Public Const BASS_SYNC_SLIDE As Integer = 5
    Public Const BASS_SYNC_MESSAGE As Integer = 536870912
    Public Const BASS_SYNC_MIXTIME As Integer = 1073741824
    Public Const BASS_SYNC_ONETIME As Integer = &H80000000
    Public Const BASS_POS_MUSIC_ORDER As Integer = 1
    ''' <summary>
    ''' Activity values 0 to 3 equal the PlaybackState members, which is the type ChannelState and
    ''' BASS_ChannelIsActive return.
    ''' </summary>
    Public Const BASS_ACTIVE_STOPPED As Integer = 0
    Public Const BASS_ACTIVE_PLAYING As Integer = 1
    Public Const BASS_ACTIVE_STALLED As Integer = 2
    Public Const BASS_ACTIVE_PAUSED As Integer = 3
    ''' <summary>
    ''' Slide selectors are bits, so BASS_SLIDE_VOL Or BASS_SLIDE_PAN = 6 selects two attributes at
    ''' once.
    ''' </summary>
    Public Const BASS_SLIDE_FREQ As Integer = 1
    Public Const BASS_SLIDE_VOL As Integer = 2
    Public Const BASS_SLIDE_PAN As Integer = 4
    ''' <summary>
    ''' FFT request codes set the Integer sign bit plus a size index, so they read as negative
    ''' numbers; modifier bits are added with Or, e.g. BASS_DATA_FFT1024 Or BASS_DATA_FFT_INDIVIDUAL
    ''' = &amp;H80000012 = -2147483630.
    ''' </summary>
    Public Const BASS_DATA_AVAILABLE As Integer = 0
    Public Const BASS_DATA_FFT512 As Integer = &H80000001
    Public Const BASS_DATA_FFT1024 As Integer = &H80000002
    Public Const BASS_DATA_FFT2048 As Integer = &H80000003
    Public Const BASS_DATA_FFT_INDIVIDUAL As Integer = 16
    Public Const BASS_DATA_FFT_NOWINDOW As Integer = 32
    ''' <summary>
    ''' Input settings pack the type into the top byte, so value And BASS_INPUT_TYPE_MASK
    ''' (&amp;HFF000000, read as -16777216) isolates it; for example 50462720, which is
    ''' BASS_INPUT_TYPE_MIC Or BASS_INPUT_ON, masks to 50331648, the microphone type.
    ''' </summary>
    Public Const BASS_INPUT_OFF As Integer = 65536
    Public Const BASS_INPUT_ON As Integer = 131072
    Public Const BASS_INPUT_LEVEL As Integer = 262144
    Public Const BASS_INPUT_TYPE_MASK As Integer = &HFF000000
    Public Const BASS_INPUT_TYPE_UNDEF As Integer = 0
    Public Const BASS_INPUT_TYPE_DIGITAL As Integer = 16777216
    Public Const BASS_INPUT_TYPE_LINE As Integer = 33554432
    Public Const BASS_INPUT_TYPE_MIC As Integer = 50331648
    Public Const BASS_INPUT_TYPE_SYNTH As Integer = 67108864
    Public Const BASS_INPUT_TYPE_CD As Integer = 83886080
    Public Const BASS_INPUT_TYPE_PHONE As Integer = 100663296
    Public Const BASS_INPUT_TYPE_SPEAKER As Integer = 117440512
    Public Const BASS_INPUT_TYPE_WAVE As Integer = 134217728
    Public Const BASS_INPUT_TYPE_AUX As Integer = 150994944
    Public Const BASS_INPUT_TYPE_ANALOG As Integer = 167772160
    Public Const BASS_FILE_FROM_DISK As Integer = 0
    Public Const BASS_FILE_FROM_MEMORY As Integer = 1
    ''' <summary>
    ''' The first BASS_CONFIG_* constants are Short and the GVOL ones Integer; all widen to Integer
    ''' where an Integer is expected.
    ''' </summary>
    Public Const BASS_CONFIG_BUFFER As Short = 0
    Public Const BASS_CONFIG_UPDATEPERIOD As Short = 1
    Public Const BASS_CONFIG_MAXVOL As Short = 3
    Public Const BASS_CONFIG_GVOL_SAMPLE As Integer = 4
    Public Const BASS_CONFIG_GVOL_STREAM As Integer = 5
    Public Const BASS_CONFIG_GVOL_MUSIC As Integer = 6
    Public Const BASS_CONFIG_CURVE_VOL As Short = 7
    Public Const BASS_CONFIG_CURVE_PAN As Short = 8
    Public Const BASS_CONFIG_FLOATDSP As Short = 9
    Public Const BASS_CONFIG_3DALGORITHM As Short = 10
    Public Const BASS_CONFIG_NET_TIMEOUT As Short = 11
    Public Const BASS_CONFIG_NET_BUFFER As Short = 12
    ''' <summary>
    ''' 3D mode values 0 to 2 and algorithm values 0 to 3 are each chosen one at a time, not
    ''' combined.
    ''' </summary>
    Public Const BASS_3DMODE_NORMAL As Integer = 0
    Public Const BASS_3DMODE_RELATIVE As Integer = 1
    Public Const BASS_3DMODE_OFF As Integer = 2
    Public Const BASS_3DALG_DEFAULT As Integer = 0
    Public Const BASS_3DALG_OFF As Integer = 1
    Public Const BASS_3DALG_FULL As Integer = 2
    Public Const BASS_3DALG_LIGHT As Integer = 3
    ''' <summary>
    ''' BASS_UNICODE is the sign bit. Every Declare in this class marshals String arguments as ANSI,
    ''' since none names Unicode or Auto, so a path passed through them is ANSI text whatever flags
    ''' accompany it.
    ''' </summary>
    Public Const BASS_UNICODE As Integer = &H80000000
    Public Const BASS_OBJECT_DS As Integer = 1
    Public Const BASS_OBJECT_DS3DL As Integer = 2
    ''' <summary>
    ''' VAM options are the single bits 1 to 16, combined with Or.
    ''' </summary>
    Public Const BASS_VAM_HARDWARE As Integer = 1
    Public Const BASS_VAM_SOFTWARE As Integer = 2
    Public Const BASS_VAM_TERM_TIME As Integer = 4
    Public Const BASS_VAM_TERM_DIST As Integer = 8
    Public Const BASS_VAM_TERM_PRIO As Integer = 16
    Public Const BASS_FILE_CLOSE As Integer = 0
    Public Const BASS_FILE_READ As Integer = 1
    Public Const BASS_FILE_QUERY As Integer = 2
    Public Const BASS_FILE_LEN As Integer = 3
    ''' <summary>
    ''' Effect types 0 to 8 go to BASS_ChannelSetFX; the handle it returns is later passed to
    ''' BASS_FXSetParameters with the structure that fits that effect type.
    ''' </summary>
    Public Const BASS_FX_CHORUS As Integer = 0
    Public Const BASS_FX_COMPRESSOR As Integer = 1
    Public Const BASS_FX_DISTORTION As Integer = 2
    Public Const BASS_FX_ECHO As Integer = 3
    Public Const BASS_FX_FLANGER As Integer = 4
    Public Const BASS_FX_GARGLE As Integer = 5
    Public Const BASS_FX_I3DL2REVERB As Integer = 6
    Public Const BASS_FX_PARAMEQ As Integer = 7
    Public Const BASS_FX_REVERB As Integer = 8
    ''' <summary>
    ''' Phase codes step by 90 degrees, so degrees = code * 90 - 180; for example BASS_FX_PHASE_90
    ''' is 3, and 3 * 90 - 180 = 90.
    ''' </summary>
    Public Const BASS_FX_PHASE_NEG_180 As Integer = 0
    Public Const BASS_FX_PHASE_NEG_90 As Integer = 1
    Public Const BASS_FX_PHASE_ZERO As Integer = 2
    Public Const BASS_FX_PHASE_90 As Integer = 3
    Public Const BASS_FX_PHASE_180 As Integer = 4

#End Region

#Region "BASSENC_PLUGIN"

    ''' <summary>
    ''' BASS_ENCODE_FP_24BIT (6) equals BASS_ENCODE_FP_8BIT Or BASS_ENCODE_FP_16BIT, so the
    ''' sample-size choice is a field: mask flags with 6 and compare the result, instead of testing
    ''' one bit with And.
    ''' </summary>
    Public Const BASS_ENCODE_NOHEAD As Integer = 1
    Public Const BASS_ENCODE_FP_8BIT As Integer = 2
    Public Const BASS_ENCODE_FP_16BIT As Integer = 4
    Public Const BASS_ENCODE_FP_24BIT As Integer = 6
    Public Const BASS_ENCODE_BIGEND As Integer = 16
    Public Const BASS_ENCODE_PAUSE As Integer = 32
    Public Const BASS_ENCODE_PCM As Integer = 64
    Public Const BASS_ENCODE_AUTOFREE As Integer = 262144
    Public Const BASS_CTYPE_STREAM_OFR As Integer = 67072
    Public Const BASS_CTYPE_STREAM_OFR2 As Integer = 67073

#End Region

#Region "BASSMIX"

    ''' <summary>
    ''' Mixer flags reuse numbers: BASS_MIXER_RESUME and BASS_MIXER_FILTER are both 4096,
    ''' BASS_MIXER_END and BASS_MIXER_MATRIX both 65536, BASS_MIXER_NONSTOP and BASS_MIXER_PAUSE
    ''' both 131072, so their meaning depends on whether they go to BASS_Mixer_StreamCreate or to a
    ''' channel call.
    ''' </summary>
    Public Const BASS_MIXER_END As Integer = 65536
    Public Const BASS_MIXER_NONSTOP As Integer = 131072
    Public Const BASS_MIXER_RESUME As Integer = 4096
    Public Const BASS_MIXER_FILTER As Integer = 4096
    Public Const BASS_MIXER_BUFFER As Integer = 8192
    Public Const BASS_MIXER_MATRIX As Integer = 65536
    Public Const BASS_MIXER_PAUSE As Integer = 131072
    Public Const BASS_MIXER_DOWNMIX As Integer = 4194304
    Public Const BASS_MIXER_NORAMPIN As Integer = 8388608
    ''' <summary>
    ''' Envelope types 1 to 3 are plain values; BASS_MIXER_ENV_LOOP is a bit added to one of them,
    ''' e.g. BASS_MIXER_ENV_VOL Or BASS_MIXER_ENV_LOOP = 65538.
    ''' </summary>
    Public Const BASS_MIXER_ENV_FREQ As Integer = 1
    Public Const BASS_MIXER_ENV_VOL As Integer = 2
    Public Const BASS_MIXER_ENV_PAN As Integer = 3
    Public Const BASS_MIXER_ENV_LOOP As Integer = 65536
    Public Const BASS_SYNC_MIXER_ENVELOPE As Integer = 66048
    Public Const BASS_CTYPE_STREAM_MIXER As Integer = 67584

#End Region

#Region "MPC"

    Public Const BASS_MPC_FLAG_A As Integer = 131072
    Public Const BASS_MPC_FLAG_B As Integer = 131072
    Public Const BASS_MPC_MODE_1 As Integer = 1
    Public Const BASS_MPC_MODE_2 As Integer = 2
    Public Const BASS_MPC_MODE_3 As Integer = 3

#End Region

#Region "BASS_WASAPI imports"

    ''' <summary>
    ''' Functions in this block that report success return it as an Integer, nonzero for success, so
    ''' test the result with &lt;&gt; 0 rather than = 1.
    ''' </summary>
    Public Declare Function BASS_WASAPI_GetVersion Lib "basswasapi.dll" () As Integer
    Public Declare Function BASS_WASAPI_SetNotify Lib "basswasapi.dll" (ByVal proc As Integer, ByVal user As Integer) As Integer
    ''' <summary>
    ''' The DLL writes into info in place, so DeviceInfo's field order and types are the binary
    ''' layout this call expects.
    ''' </summary>
    Public Declare Function BASS_WASAPI_GetDeviceInfo Lib "basswasapi.dll" (ByVal device As Integer, ByRef info As DeviceInfo) As Integer
    Public Declare Function BASS_WASAPI_GetDeviceLevel Lib "basswasapi.dll" (ByVal device As Integer, ByVal channel As Integer) As Single
    Public Declare Function BASS_WASAPI_SetDevice Lib "basswasapi.dll" (ByVal device As Integer) As Integer
    Public Declare Function BASS_WASAPI_GetDevice Lib "basswasapi.dll" () As Integer
    Public Declare Function BASS_WASAPI_CheckFormat Lib "basswasapi.dll" (ByVal device As Integer, ByVal freq As Integer, ByVal chans As Integer, ByVal flags As Integer) As Integer
    ''' <summary>
    ''' proc is marshaled as a native function pointer; keep the WasapiProc delegate, for example
    ''' one built from AddressOf WasapiOutput, in a field for as long as the device stays
    ''' initialized, because the pointer alone does not stop the garbage collector from reclaiming
    ''' the delegate.
    ''' </summary>
    Public Declare Function BASS_WASAPI_Init Lib "basswasapi.dll" (ByVal device As Integer, ByVal freq As Integer, ByVal chans As Integer, ByVal flags As Integer, ByVal buffer As Single, ByVal period As Single, ByVal proc As WasapiProc, ByVal user As Integer) As Integer
    Public Declare Function BASS_WASAPI_Free Lib "basswasapi.dll" () As Integer
    Public Declare Function BASS_WASAPI_GetInfo Lib "basswasapi.dll" (ByRef info As DeviceDetails) As Integer
    Public Declare Function BASS_WASAPI_GetCPU Lib "basswasapi.dll" () As Single
    Public Declare Function BASS_WASAPI_Lock Lib "basswasapi.dll" (ByVal lock As Integer) As Integer
    Public Declare Function BASS_WASAPI_Start Lib "basswasapi.dll" () As Integer
    Public Declare Function BASS_WASAPI_Stop Lib "basswasapi.dll" (ByVal reset As Integer) As Integer
    Public Declare Function BASS_WASAPI_IsStarted Lib "basswasapi.dll" () As Integer
    Public Declare Function BASS_WASAPI_SetVolume Lib "basswasapi.dll" (ByVal curve As Integer, ByVal volume As Single) As Integer
    Public Declare Function BASS_WASAPI_GetVolume Lib "basswasapi.dll" (ByVal curve As Integer) As Single
    Public Declare Function BASS_WASAPI_SetMute Lib "basswasapi.dll" (ByVal curve As Integer, ByVal mute As Integer) As Integer
    Public Declare Function BASS_WASAPI_GetMute Lib "basswasapi.dll" (ByVal curve As Integer) As Integer
    Public Declare Function BASS_WASAPI_GetLevel Lib "basswasapi.dll" () As Integer
    ''' <summary>
    ''' levels receives values written from the address of the element passed, so pass the first
    ''' element of a Single array large enough for the request.
    ''' </summary>
    Public Declare Function BASS_WASAPI_GetLevelEx Lib "basswasapi.dll" (ByRef levels As Single, ByVal length As Single, ByVal flags As Integer) As Integer

    ''' <summary>
    ''' Has the WasapiProc shape: fills buffer with up to length bytes taken from WasapiChannel and
    ''' returns the count from BASS_ChannelGetData, or that call's error result unchanged. The Byte
    ''' overload is chosen because buffer is ByRef Byte, and user is not read.
    ''' </summary>
    Public Shared Function WasapiOutput(ByRef buffer As Byte, ByVal length As Integer, ByVal user As Integer) As Integer
        Return BASS_ChannelGetData(WasapiChannel, buffer, length)
    End Function

    Public Sub WasapiNotifyProc(ByVal notify As Integer, ByVal device As Integer, ByVal user As Integer)
    End Sub

#End Region

#Region "TAGS imports"

    ''' <summary>
    ''' Returns a pointer to tag data; read it with PointerToString(IntPtr), which gives Nothing
    ''' when the pointer is zero.
    ''' </summary>
    Public Declare Function BASS_ChannelGetTags Lib "bass.dll" (ByVal handle As Integer, ByVal tags As Integer) As IntPtr

#End Region

#Region "BASS_APE imports"

    Public Declare Function BASS_APE_StreamCreateFileUser Lib "bass_ape.dll" (ByVal system As Integer, ByVal flags As Integer, ByVal procs As Integer, ByVal user As Integer) As Integer

    ''' <summary>
    ''' The DLL is loaded when one of its functions is first called, so an absent bass_sfx.dll shows
    ''' up as an exception at that call, which InitSfx catches. The Boolean result is marshaled from
    ''' a 4-byte BOOL, nonzero meaning True.
    ''' </summary>
    <DllImport("bass_sfx.dll")>
    Public Shared Function BASS_SFX_Init(ByVal instance As IntPtr, ByVal window As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Sets WinampInitialized on the first call and returns True; later calls return True with no
    ''' change until UnloadWinamp clears the flag. It does not load a plugin or touch WinampPlugin.
    ''' </summary>
    Public Shared Function InitWinamp() As Boolean
        Dim result As Boolean
        If WinampInitialized Then
            result = True
        Else
            Try
                WinampInitialized = True
                result = True
            Catch
                result = False
            End Try
        End If
        Return result
    End Function

    ''' <summary>
    ''' BASS_SFX_Init is called only until it first returns True. The flag is set only after that,
    ''' so a failed init or a missing bass_sfx.dll makes this return False and the next call tries again.
    ''' </summary>
    Public Shared Function InitSfx(ByVal instance As IntPtr, ByVal window As IntPtr) As Boolean
        ' result starts as False, so when BASS_SFX_Init returns False the function returns False
        ' without passing through the Catch.
        Dim result As Boolean
        If SfxInitialized Then
            result = True
        Else
            Try
                If BASS_SFX_Init(instance, window) Then
                    SfxInitialized = True
                    result = True
                End If
            Catch
                result = False
            End Try
        End If
        Return result
    End Function

#End Region

#Region "Winamp_Plugins"

    Public Declare Function BASS_WINAMP_LoadPlugin Lib "bass_winamp.dll" (ByVal file As String) As Integer
    Public Declare Sub BASS_WINAMP_UnloadPlugin Lib "bass_winamp.dll" (ByVal handle As Integer)
    ''' <summary>
    ''' Name and extension queries return Integer addresses of ANSI text; turn them into strings
    ''' with PointerToString(Integer).
    ''' </summary>
    Public Declare Function BASS_WINAMP_GetName Lib "bass_winamp.dll" (ByVal handle As Integer) As Integer
    Public Declare Function BASS_WINAMP_GetVersion Lib "bass_winamp.dll" (ByVal handle As Integer) As Integer
    Public Declare Function BASS_WINAMP_GetIsSeekable Lib "bass_winamp.dll" (ByVal handle As Integer) As Integer
    Public Declare Function BASS_WINAMP_GetUsesOutput Lib "bass_winamp.dll" (ByVal handle As Integer) As Integer
    Public Declare Function BASS_WINAMP_GetExtentions Lib "bass_winamp.dll" (ByVal handle As Integer) As Integer
    Public Declare Function BASS_WINAMP_GetFileInfoPtr Lib "bass_winamp.dll" (ByRef file As String, ByRef title As String, ByRef length As Integer) As Integer
    Public Declare Function BASS_WINAMP_InfoDlg Lib "bass_winamp.dll" (ByRef file As String, ByRef window As Integer) As Integer
    Public Declare Sub BASS_WINAMP_ConfigPlugin Lib "bass_winamp.dll" (ByVal handle As Integer, ByVal window As Integer)
    Public Declare Sub BASS_WINAMP_AboutPlugin Lib "bass_winamp.dll" (ByVal handle As Integer, ByVal window As Integer)
    ''' <summary>
    ''' Returns a stream handle; release it with FreeStream, which also resets the caller's variable
    ''' to 0.
    ''' </summary>
    Public Declare Function BASS_WINAMP_StreamCreate Lib "bass_winamp.dll" (ByVal file As String, ByVal flags As Integer) As Integer
    Public Declare Function BASS_WINAMP_GetConfig Lib "bass_winamp.dll" (ByVal configOption As Integer) As Integer
    Public Declare Sub BASS_WINAMP_SetConfig Lib "bass_winamp.dll" (ByVal configOption As Integer, ByVal value As Integer)
    Public Declare Function BASS_WINAMP_FindPlugins Lib "bass_winamp.dll" (ByRef path As String, ByVal flags As Integer) As Integer

#End Region

#Region "Visualisations"

    ''' <summary>
    ''' Plugin calls need BASS_SFX_Init to have succeeded first; LoadSfxPlugin goes through InitSfx
    ''' before calling BASS_SFX_PluginCreate, which keeps that order.
    ''' </summary>
    <DllImport("bass_sfx.dll")>
    Public Shared Function BASS_SFX_PluginCreate(ByVal file As String, ByVal window As IntPtr, ByVal width As Integer, ByVal height As Integer, ByVal flags As Integer) As Integer
    End Function
    <DllImport("bass_sfx.dll")>
    Public Shared Function BASS_SFX_PluginStart(ByVal handle As Integer) As Boolean
    End Function
    <DllImport("bass_sfx.dll")>
    Public Shared Function BASS_SFX_PluginResize(ByVal handle As Integer, ByVal width As Integer, ByVal height As Integer) As Boolean
    End Function
    <DllImport("bass_sfx.dll")>
    Public Shared Function BASS_SFX_PluginSetStream(ByVal handle As Integer, ByVal stream As Integer) As Boolean
    End Function
    <DllImport("bass_sfx.dll")>
    Public Shared Function BASS_SFX_PluginRender(ByVal handle As Integer, ByVal stream As Integer, ByVal deviceContext As IntPtr) As Boolean
    End Function
    <DllImport("bass_sfx.dll")>
    Public Shared Function BASS_SFX_PluginFree(ByVal handle As Integer) As Boolean
    End Function
    <DllImport("bass_sfx.dll")>
    Public Shared Function BASS_SFX_PluginStop(ByVal handle As Integer) As Boolean
    End Function
    <DllImport("bass_sfx.dll")>
    Public Shared Function BASS_SFX_Free() As Boolean
    End Function

    ''' <summary>
    ''' Creates and starts a visual plugin drawn into renderWindow and returns its handle, or -1. It
    ''' initializes the library when needed, then stops and frees the previous plugin so
    ''' SfxPluginHandle names a single plugin; each native call has its own Try so a throw in one
    ''' step does not skip the next.
    ''' </summary>
    Public Shared Function LoadSfxPlugin(ByVal instance As IntPtr, ByVal window As IntPtr, ByVal pluginFile As String, ByVal renderWindow As IntPtr, ByVal width As Integer, ByVal height As Integer) As Integer
        If Not SfxInitialized Then
            ' A fresh initialization forgets the remembered file name, so a failed init leaves no
            ' name paired with a plugin that was never created; a failure returns -1 without
            ' touching SfxPluginHandle.
            sfxPluginFile = ""
            If Not InitSfx(instance, window) Then
                Return -1
            End If
        End If
        ' Only positive handles are stopped and freed, so 0 (nothing loaded yet) and -1 (last
        ' create failed) skip this step.
        If SfxPluginHandle > 0 Then
            Try
                BASS_SFX_PluginStop(SfxPluginHandle)
            Catch
            End Try
            Try
                BASS_SFX_PluginFree(SfxPluginHandle)
            Catch
            End Try
        End If
        Try
            ' The new handle is stored before it is checked, so a -1 from create also replaces
            ' SfxPluginHandle and the next call skips the stop and free.
            Dim plugin As Integer = BASS_SFX_PluginCreate(pluginFile, renderWindow, width, height, 0)
            SfxPluginHandle = plugin
            If plugin <> -1 Then
                sfxPluginFile = pluginFile
                sfxWidth = width
                sfxHeight = height
                ' The Boolean from BASS_SFX_PluginStart is not checked, so the handle is returned
                ' whether or not the start succeeded.
                BASS_SFX_PluginStart(plugin)
            End If
            Return plugin
        Catch
            ' An exception from create or start leaves SfxPluginHandle at -1 and the caller gets
            ' -1.
            SfxPluginHandle = -1
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' PluginInfo's two String fields are marshaled as pointers to ANSI text by default.
    ''' </summary>
    <DllImport("bass_sfx.dll")>
    Public Shared Function BASS_SFX_WMP_GetPlugin(ByVal handle As Integer, ByRef plugin As PluginInfo) As Integer
    End Function

    ''' <summary>
    ''' Stops and frees a stream and sets the caller's variable to 0, so calling again with the same
    ''' variable does nothing. Stop and free each sit in their own Try, so a throw while stopping
    ''' still lets the free run; 0 is taken to mean no stream.
    ''' </summary>
    Public Shared Sub FreeStream(ByRef stream As Integer)
        If stream <> 0 Then
            Try
                BASS_ChannelStop(stream)
            Catch
            End Try
            Try
                BASS_StreamFree(stream)
            Catch
            End Try
            stream = 0
        End If
    End Sub

    Public Shared Sub UnloadWinamp()
        If WinampInitialized Then
            Try
                BASS_WINAMP_UnloadPlugin(WinampPlugin)
            Catch
            End Try
            ' The flag is cleared even if unloading throws, so a later InitWinamp starts over,
            ' while WinampPlugin still holds the old handle.
            WinampInitialized = False
        End If
    End Sub

#End Region

#Region "BASS_ADDON_WAVEPACK imports"

    Public Declare Function BASS_WV_StreamCreateFileUser Lib "basswv.dll" (ByVal system As Integer, ByVal flags As Integer, ByVal procs As Integer, ByVal user As Integer) As Integer

#End Region

#Region "CD imports"

    Public Declare Function BASS_CD_GetDriveDescription Lib "basscd.dll" (ByVal drive As Integer) As String
    Public Declare Function BASS_CD_GetDriveLetter Lib "basscd.dll" (ByVal drive As Integer) As Integer
    Public Declare Function BASS_CD_GetInfo Lib "basscd.dll" (ByVal drive As Integer, ByRef info As PluginDescriptor) As Integer
    Public Declare Function BASS_CD_Door Lib "basscd.dll" (ByVal drive As Integer, ByVal action As Integer) As Integer
    Public Declare Function BASS_CD_DoorIsLocked Lib "basscd.dll" (ByVal drive As Integer) As Integer
    ''' <summary>
    ''' BASS_CD_DoorIsOpen and BASS_CD_IsReady return Boolean marshaled from a 4-byte BOOL; the
    ''' other drive queries return Integers.
    ''' </summary>
    Public Declare Function BASS_CD_DoorIsOpen Lib "basscd.dll" (ByVal drive As Integer) As Boolean
    Public Declare Function BASS_CD_IsReady Lib "basscd.dll" (ByVal drive As Integer) As Boolean
    Public Declare Function BASS_CD_GetTracks Lib "basscd.dll" (ByVal drive As Integer) As Integer
    Public Declare Function BASS_CD_GetTrackLength Lib "basscd.dll" (ByVal drive As Integer, ByVal track As Integer) As Integer
    ''' <summary>
    ''' id takes one of the BASS_CDID_* values, and the result comes back as a String.
    ''' </summary>
    Public Declare Function BASS_CD_GetID Lib "basscd.dll" (ByVal drive As Integer, ByVal id As Integer) As String
    Public Declare Function BASS_CD_Release Lib "basscd.dll" (ByVal drive As Integer) As Integer
    Public Declare Function BASS_CD_StreamCreate Lib "basscd.dll" (ByVal drive As Integer, ByVal track As Integer, ByVal flags As Integer) As Integer
    Public Declare Function BASS_CD_StreamCreateFile Lib "basscd.dll" (ByVal file As String, ByVal flags As Integer) As Integer
    Public Declare Function BASS_CD_StreamGetTrack Lib "basscd.dll" (ByVal handle As Integer) As Integer
    Public Declare Function BASS_CD_StreamSetTrack Lib "basscd.dll" (ByVal handle As Integer, ByVal track As Integer) As Integer
    Public Declare Function BASS_CD_Analog_Play Lib "basscd.dll" (ByVal drive As Integer, ByVal track As Integer, ByVal pos As Integer) As Integer
    Public Declare Function BASS_CD_Analog_PlayFile Lib "basscd.dll" (ByVal file As String, ByVal pos As Integer) As Integer
    Public Declare Function BASS_CD_Analog_Stop Lib "basscd.dll" (ByVal drive As Integer) As Integer
    Public Declare Function BASS_CD_Analog_IsActive Lib "basscd.dll" (ByVal drive As Integer) As Integer
    Public Declare Function BASS_CD_Analog_GetPosition Lib "basscd.dll" (ByVal drive As Integer) As Integer

#End Region

#Region "AAC imports"

    ''' <summary>
    ''' With mem = FlagState.Off the file argument is a path; offset and length are 64-bit Long
    ''' values, as in the other *_StreamCreateFile declarations below.
    ''' </summary>
    Public Declare Function BASS_AAC_StreamCreateFile Lib "bass_aac.dll" (ByVal mem As FlagState, ByVal file As String, ByVal offset As Long, ByVal length As Long, ByVal flags As Integer) As Integer
    Public Declare Function BASS_MP4_StreamCreateFile Lib "bass_aac.dll" (ByVal mem As FlagState, ByVal file As String, ByVal offset As Long, ByVal length As Long, ByVal flags As Integer) As Integer

#End Region

#Region "FLAC imports"

    Public Declare Function BASS_FLAC_StreamCreateFile Lib "bassflac.dll" (ByVal mem As FlagState, ByVal file As String, ByVal offset As Long, ByVal length As Long, ByVal flags As Integer) As Integer
    Public Declare Function BASS_FLAC_StreamCreateURL Lib "bassflac.dll" (ByVal url As String, ByVal offset As Integer, ByVal flags As Integer, ByVal proc As Integer, ByVal user As Integer) As Integer
    Public Declare Function BASS_FLAC_StreamCreateFileUser Lib "bassflac.dll" (ByVal system As Integer, ByVal flags As Integer, ByVal procs As Integer, ByVal user As Integer) As Integer

#End Region

#Region "MONKEY'S AUDIO"

    Public Declare Function BASS_APE_StreamCreateFile Lib "bass_ape.dll" (ByVal mem As FlagState, ByVal file As String, ByVal offset As Long, ByVal length As Long, ByVal flags As Integer) As Integer

#End Region

#Region "WMA imports"

    ''' <summary>
    ''' flags is typed WmaCreateFlags; since that enum is Integer-based, any other flag value can be
    ''' passed after CType to it.
    ''' </summary>
    Public Declare Function BASS_WMA_StreamCreateFile Lib "basswma.dll" (ByVal mem As FlagState, ByVal file As String, ByVal offset As Long, ByVal length As Long, ByVal flags As WmaCreateFlags) As Integer

#End Region

#Region "WAVEPACK"

    Public Declare Function BASS_WV_StreamCreateFile Lib "basswv.dll" (ByVal mem As FlagState, ByVal file As String, ByVal offset As Long, ByVal length As Long, ByVal flags As Integer) As Integer

#End Region

#Region "ALAC"

    Public Declare Function BASS_ALAC_StreamCreateFile Lib "bass_alac.dll" (ByVal mem As FlagState, ByVal file As String, ByVal offset As Long, ByVal length As Long, ByVal flags As Integer) As Integer

#End Region

#Region "BASSMIDI"

    Public Declare Function BASS_MIDI_StreamCreate Lib "bassmidi.dll" (ByVal channels As Integer, ByVal flags As Integer, ByVal freq As Integer) As Integer
    Public Declare Function BASS_MIDI_StreamCreateFile Lib "bassmidi.dll" (ByVal mem As FlagState, ByVal file As String, ByVal offset As Long, ByVal length As Long, ByVal flags As Integer, ByVal freq As Integer) As Integer

#End Region

#Region "MPC imports"

    Public Declare Function BASS_MPC_StreamCreateFile Lib "bass_mpc.dll" (ByVal mem As FlagState, ByVal file As String, ByVal offset As Long, ByVal length As Long, ByVal flags As Integer) As Integer

#End Region

#Region "Streams"

    ''' <summary>
    ''' Length comes back as a Long; BASS_ChannelBytes2Seconds turns a byte count into seconds for
    ''' FormatSeconds.
    ''' </summary>
    Public Declare Function BASS_ChannelGetLength Lib "bass.dll" (ByVal handle As Integer, ByVal mode As Integer) As Long
    Public Declare Function BASS_WMA_GetIWMReader Lib "basswma.dll" (ByVal handle As Integer) As Integer

#End Region

#Region "Encoding"

    Public Declare Function BASS_WMA_EncodeGetRates Lib "basswma.dll" (ByVal freq As Integer, ByVal flags As Integer) As Integer
    ''' <summary>
    ''' proc is marshaled as a function pointer, so the EncodeProc delegate must stay referenced
    ''' while the encoder is open; the same holds for the EncodeNotify passed to
    ''' BASS_WMA_EncodeSetNotify.
    ''' </summary>
    Public Declare Function BASS_WMA_EncodeOpen Lib "basswma.dll" (ByVal freq As Integer, ByVal flags As Integer, ByVal bitrate As Integer, ByVal proc As EncodeProc, ByVal user As Integer) As Integer
    Public Declare Function BASS_WMA_EncodeOpenFile Lib "basswma.dll" (ByVal freq As Integer, ByVal chans As Integer, ByVal flags As Integer, ByVal bitrate As Integer, ByVal file As String) As Integer
    Public Declare Function BASS_WMA_EncodeOpenNetwork Lib "basswma.dll" (ByVal freq As Integer, ByVal chans As Integer, ByVal flags As Integer, ByVal bitrate As Integer, ByVal port As Integer) As Integer
    Public Declare Function BASS_WMA_EncodeOpenPublish Lib "basswma.dll" (ByVal freq As Integer, ByVal chans As Integer, ByVal flags As Integer, ByVal url As String, ByVal user As String, ByVal pass As String) As Integer
    Public Declare Function BASS_WMA_EncodeGetPort Lib "basswma.dll" (ByVal encoder As Integer) As Integer
    Public Declare Function BASS_WMA_EncodeSetNotify Lib "basswma.dll" (ByVal encoder As Integer, ByVal proc As EncodeNotify, ByVal user As Integer) As Integer
    Public Declare Function BASS_WMA_EncodeGetClients Lib "basswma.dll" (ByVal encoder As Integer) As Integer
    ''' <summary>
    ''' form takes BASS_WMA_TAG_ANSI, BASS_WMA_TAG_UNICODE or BASS_WMA_TAG_UTF8, while tag and text
    ''' themselves are marshaled as ANSI by this Declare.
    ''' </summary>
    Public Declare Function BASS_WMA_EncodeSetTag Lib "basswma.dll" (ByVal encoder As Integer, ByVal tag As String, ByVal text As String, ByVal form As Integer) As Integer
    ''' <summary>
    ''' buffer is the first byte of the data and length the number of bytes to write from there.
    ''' </summary>
    Public Declare Function BASS_WMA_EncodeWrite Lib "basswma.dll" (ByVal encoder As Integer, ByRef buffer As Byte, ByVal length As Integer) As Integer
    Public Declare Sub BASS_WMA_EncodeClose Lib "basswma.dll" (ByVal encoder As Integer)

    Public Sub WmaClientNotify(ByVal encoder As Integer, ByVal connect As Integer, ByVal ip As Integer, ByVal user As Integer)
    End Sub

    Public Sub WmaEncodeCallback(ByVal encoder As Integer, ByVal type As Integer, ByVal buffer As Integer, ByVal length As Integer, ByVal user As Integer)
    End Sub

#End Region

#Region "BASSENC_PLUGIN imports"

    ''' <summary>
    ''' flags take the BASS_ENCODE_* bits; proc and user are plain Integers in this declaration.
    ''' </summary>
    Public Declare Function BASS_Encode_Start Lib "bassenc.dll" (ByVal handle As Integer, ByVal commandLine As String, ByVal flags As Integer, ByVal proc As Integer, ByVal user As Integer) As Integer
    Public Declare Function BASS_Encode_IsActive Lib "bassenc.dll" (ByVal handle As Integer) As Integer
    Public Declare Function BASS_Encode_Stop Lib "bassenc.dll" (ByVal handle As Integer) As Integer
    Public Declare Function BASS_Encode_SetPaused Lib "bassenc.dll" (ByVal handle As Integer, ByVal paused As Integer) As Integer
    Public Declare Function BASS_Encode_Write Lib "bassenc.dll" (ByVal handle As Integer, ByVal buffer As Integer, ByVal length As Integer) As Integer

    Public Sub EncoderCallback(ByVal handle As Integer, ByVal channel As Integer, ByVal buffer As Integer, ByVal length As Integer)
    End Sub

#End Region

#Region "main imports"

    Public Declare Function BASS_SetConfig Lib "bass.dll" (ByVal configOption As ConfigOption, ByVal value As Integer) As Integer
    Public Declare Function BASS_GetConfig Lib "bass.dll" (ByVal configOption As ConfigOption) As Integer
    Public Declare Function BASS_GetVersion Lib "bass.dll" () As Integer
    Public Declare Function BASS_GetDeviceDescription Lib "bass.dll" (ByVal device As Integer) As IntPtr
    Public Declare Function BASS_SetBufferLength Lib "bass.dll" (ByVal length As Single) As Single
    Public Declare Sub BASS_SetGlobalVolumes Lib "bass.dll" (ByVal musvol As Integer, ByVal samvol As Integer, ByVal strvol As Integer)
    Public Declare Sub BASS_GetGlobalVolumes Lib "bass.dll" (ByRef musvol As Integer, ByRef samvol As Integer, ByRef strvol As Integer)
    Public Declare Sub BASS_SetLogCurves Lib "bass.dll" (ByVal volume As Integer, ByVal pan As Integer)
    Public Declare Sub BASS_Set3DAlgorithm Lib "bass.dll" (ByVal algorithm As Integer)
    ''' <summary>
    ''' The result feeds ErrorDescription for display, and its members line up with the BASS_ERROR_*
    ''' constants by number.
    ''' </summary>
    Public Declare Function BASS_ErrorGetCode Lib "bass.dll" () As ErrorCode
    Public Declare Sub BASS_SetCLSID Lib "bass.dll" (ByRef clsid As ClassId)
    Public Declare Function BASS_Stop Lib "bass.dll" () As FlagState
    ''' <summary>
    ''' flags combine InitFlags values with Or; the call returns FlagState.On when initialization
    ''' succeeded.
    ''' </summary>
    Public Declare Function BASS_Init Lib "bass.dll" (ByVal device As Integer, ByVal freq As Integer, ByVal flags As InitFlags, ByVal win As Integer, ByVal clsid As Integer) As FlagState
    Public Declare Function BASS_Free Lib "bass.dll" () As FlagState
    Public Declare Function BASS_SetDevice Lib "bass.dll" (ByVal device As Integer) As FlagState
    Public Declare Function BASS_GetDevice Lib "bass.dll" () As Integer
    Public Declare Function BASS_GetDSoundObject Lib "bass.dll" (ByVal objectType As Integer) As Integer
    ''' <summary>
    ''' EngineInfo is filled in place, so its fields mean something only after an On result.
    ''' </summary>
    Public Declare Function BASS_GetInfo Lib "bass.dll" (ByRef info As EngineInfo) As FlagState
    Public Declare Function BASS_Update Lib "bass.dll" () As FlagState
    Public Declare Function BASS_GetCPU Lib "bass.dll" () As Single
    Public Declare Function BASS_Start Lib "bass.dll" () As FlagState
    Public Declare Function BASS_Pause Lib "bass.dll" () As FlagState
    Public Declare Function BASS_SetVolume Lib "bass.dll" (ByVal volume As Integer) As FlagState
    Public Declare Function BASS_GetVolume Lib "bass.dll" () As Integer
    Public Declare Function BASS_Set3DFactors Lib "bass.dll" (ByVal distf As Single, ByVal rollf As Single, ByVal doppf As Single) As FlagState
    Public Declare Function BASS_Get3DFactors Lib "bass.dll" (ByRef distf As Single, ByRef rollf As Single, ByRef doppf As Single) As FlagState
    Public Declare Function BASS_Set3DPosition Lib "bass.dll" (ByRef pos As Integer, ByRef vel As Integer, ByRef front As Integer, ByRef top As Integer) As FlagState
    Public Declare Function BASS_Get3DPosition Lib "bass.dll" (ByRef pos As Integer, ByRef vel As Integer, ByRef front As Integer, ByRef top As Integer) As FlagState
    Public Declare Function BASS_Apply3D Lib "bass.dll" () As FlagState
    Public Declare Function BASS_SetEAXParameters Lib "bass.dll" (ByVal env As Integer, ByVal vol As Single, ByVal decay As Single, ByVal damp As Single) As FlagState
    Public Declare Function BASS_GetEAXParameters Lib "bass.dll" (ByRef env As Integer, ByRef vol As Single, ByRef decay As Single, ByRef damp As Single) As FlagState

    Public Declare Function BASS_Mixer_GetVersion Lib "bassmix.dll" () As Integer
    Public Declare Function BASS_Mixer_StreamCreate Lib "bassmix.dll" (ByVal freq As Integer, ByVal chans As Integer, ByVal flags As Integer) As Integer
    Public Declare Function BASS_Mixer_StreamAddChannel Lib "bassmix.dll" (ByVal mixer As Integer, ByVal channel As Integer, ByVal flags As Integer) As Integer
    ''' <summary>
    ''' Start and length are 64-bit positions split into low and high 32-bit halves; the Mixer*
    ''' wrappers below always pass 0 for each high half.
    ''' </summary>
    Public Declare Function BASS_Mixer_StreamAddChannelEx Lib "bassmix.dll" (ByVal mixer As Integer, ByVal channel As Integer, ByVal flags As Integer, ByVal startLow As Integer, ByVal startHigh As Integer, ByVal lengthLow As Integer, ByVal lengthHigh As Integer) As Integer
    Public Declare Function BASS_Mixer_ChannelGetMixer Lib "bassmix.dll" (ByVal handle As Integer) As Integer
    Public Declare Function BASS_Mixer_ChannelFlags Lib "bassmix.dll" (ByVal handle As Integer, ByVal flags As Integer, ByVal mask As Integer) As Integer
    Public Declare Function BASS_Mixer_ChannelRemove Lib "bassmix.dll" (ByVal handle As Integer) As Integer
    Public Declare Function BASS_Mixer_ChannelSetPosition Lib "bassmix.dll" (ByVal handle As Integer, ByVal posLow As Integer, ByVal posHigh As Integer, ByVal flags As Integer) As Integer
    Public Declare Function BASS_Mixer_ChannelGetPosition Lib "bassmix.dll" (ByVal handle As Integer, ByVal mode As Integer) As Integer
    Public Declare Function BASS_Mixer_ChannelGetLevel Lib "bassmix.dll" (ByVal handle As Integer) As Integer
    Public Declare Function BASS_Mixer_ChannelGetData Lib "bassmix.dll" (ByVal handle As Integer, ByRef buffer As Byte, ByVal length As Integer) As Integer
    Public Declare Function BASS_Mixer_ChannelSetSync Lib "bassmix.dll" (ByVal handle As Integer, ByVal syncType As Integer, ByVal paramLow As Integer, ByVal paramHigh As Integer, ByVal proc As Integer, ByVal user As Integer) As Integer
    Public Declare Function BASS_Mixer_ChannelRemoveSync Lib "bassmix.dll" (ByVal handle As Integer, ByVal sync As Integer) As Integer
    Public Declare Function BASS_Mixer_ChannelSetMatrix Lib "bassmix.dll" (ByVal handle As Integer, ByRef matrix As Single) As Integer
    Public Declare Function BASS_Mixer_ChannelGetMatrix Lib "bassmix.dll" (ByVal handle As Integer, ByRef matrix As Single) As Integer
    Public Declare Function BASS_Mixer_ChannelSetEnvelope Lib "bassmix.dll" (ByVal handle As Integer, ByVal envType As Integer, ByRef nodes As EnvelopePoint, ByVal count As Integer) As Integer
    Public Declare Function BASS_Mixer_ChannelSetEnvelopePos Lib "bassmix.dll" (ByVal handle As Integer, ByVal envType As Integer, ByVal posLow As Integer, ByVal posHigh As Integer) As Integer
    Public Declare Function BASS_Mixer_ChannelGetEnvelopePos Lib "bassmix.dll" (ByVal handle As Integer, ByVal envType As Integer, ByRef value As Single) As Integer

    ''' <summary>
    ''' Passes start and length as low halves with zero high halves, so each covers 0 to 2147483647.
    ''' For example start = 176400 arrives as 176400; a negative start keeps its bit pattern in the
    ''' low half, so -1 arrives as 4294967295. The result is BASS_Mixer_StreamAddChannelEx's return
    ''' unchanged.
    ''' </summary>
    Public Function MixerAddChannelEx(ByVal mixer As Integer, ByVal channel As Integer, ByVal flags As Integer, ByVal start As Integer, ByVal length As Integer) As Integer
        Dim result As Integer = BASS_Mixer_StreamAddChannelEx(mixer, channel, flags, start, 0, length, 0)
        Return result
    End Function

    ''' <summary>
    ''' pos becomes the low half of the 64-bit position with 0 above it, so positions past
    ''' 2147483647 cannot be set through this wrapper.
    ''' </summary>
    Public Function MixerSetPosition(ByVal handle As Integer, ByVal pos As Integer, ByVal flags As Integer) As Integer
        Dim result As Integer = BASS_Mixer_ChannelSetPosition(handle, pos, 0, flags)
        Return result
    End Function

    ''' <summary>
    ''' param becomes the low half of the 64-bit sync parameter, with 0 as the high half.
    ''' </summary>
    Public Function MixerSetSync(ByVal handle As Integer, ByVal syncType As Integer, ByVal param As Integer, ByVal proc As Integer, ByVal user As Integer) As Integer
        Dim result As Integer = BASS_Mixer_ChannelSetSync(handle, syncType, param, 0, proc, user)
        Return result
    End Function

    ''' <summary>
    ''' pos is likewise only the low 32 bits of the envelope position.
    ''' </summary>
    Public Function MixerSetEnvelopePos(ByVal handle As Integer, ByVal envType As Integer, ByVal pos As Integer) As Integer
        Dim result As Integer = BASS_Mixer_ChannelSetEnvelopePos(handle, envType, pos, 0)
        Return result
    End Function

    'Musics
    Public Declare Function BASS_MusicLoad Lib "bass.dll" (ByVal mem As FlagState, ByVal file As String, ByVal offset As Long, ByVal length As Integer, ByVal flags As Integer, ByVal freq As Integer) As Integer
    ''' <summary>
    ''' BASS_MusicFree is a Sub, so no success value comes back from releasing a music handle.
    ''' </summary>
    Public Declare Sub BASS_MusicFree Lib "bass.dll" (ByVal handle As Integer)
    Public Declare Function BASS_MusicGetName Lib "bass.dll" (ByVal handle As Integer) As IntPtr
    Public Declare Function BASS_MusicGetLength Lib "bass.dll" (ByVal handle As Integer, ByVal playlen As Integer) As Integer
    Public Declare Function BASS_MusicPreBuf Lib "bass.dll" (ByVal handle As Integer) As FlagState
    Public Declare Function BASS_MusicPlay Lib "bass.dll" (ByVal handle As Integer) As FlagState
    Public Declare Function BASS_MusicPlayEx Lib "bass.dll" (ByVal handle As Integer, ByVal pos As Integer, ByVal flags As Integer, ByVal reset As Integer) As FlagState
    Public Declare Function BASS_MusicSetAmplify Lib "bass.dll" (ByVal handle As Integer, ByRef amp As Integer) As FlagState
    Public Declare Function BASS_MusicSetPanSep Lib "bass.dll" (ByVal handle As Integer, ByRef pan As Integer) As FlagState
    Public Declare Function BASS_MusicSetPositionScaler Lib "bass.dll" (ByVal handle As Integer, ByVal scale As Integer) As FlagState
    Public Declare Function BASS_MusicSetVolume Lib "bass.dll" (ByVal handle As Integer, ByVal chan As Integer, ByVal volume As Integer) As FlagState
    Public Declare Function BASS_MusicGetVolume Lib "bass.dll" (ByVal handle As Integer, ByVal chan As Integer) As Integer

    'Samples
    Public Declare Function BASS_SampleLoad Lib "bass.dll" (ByVal mem As Boolean, ByVal file As String, ByVal offset As ULong, ByVal length As Integer, ByVal max As Integer, ByVal flags As Integer) As Integer
    Public Declare Function BASS_SampleGetChannel Lib "bass.dll" (ByVal handle As Integer, ByVal onlynew As Integer) As Integer
    Public Declare Function BASS_SampleCreate Lib "bass.dll" (ByVal length As Integer, ByVal freq As Integer, ByVal max As Integer, ByVal flags As Integer) As Integer
    Public Declare Function BASS_SampleMeCreatedone Lib "bass.dll" () As Integer
    Public Declare Sub BASS_SampleFree Lib "bass.dll" (ByVal handle As Integer)
    Public Declare Function BASS_SampleGetInfo Lib "bass.dll" (ByVal handle As Integer, ByRef info As SampleInfo) As FlagState
    Public Declare Function BASS_SampleSetInfo Lib "bass.dll" (ByVal handle As Integer, ByRef info As SampleInfo) As FlagState
    Public Declare Function BASS_SamplePlay Lib "bass.dll" (ByVal handle As Integer) As Integer
    Public Declare Function BASS_SamplePlayEx Lib "bass.dll" (ByVal handle As Integer, ByVal start As Integer, ByVal freq As Integer, ByVal volume As Integer, ByVal pan As Integer, ByVal loopFlag As Integer) As Integer
    Public Declare Function BASS_SamplePlay3D Lib "bass.dll" (ByVal handle As Integer, ByRef pos As Integer, ByRef orient As Integer, ByRef vel As Integer) As Integer
    Public Declare Function BASS_SamplePlay3DEx Lib "bass.dll" (ByVal handle As Integer, ByRef pos As Integer, ByRef orient As Integer, ByRef vel As Integer, ByVal start As Integer, ByVal freq As Integer, ByVal volume As Integer, ByVal loopFlag As Integer) As Integer
    Public Declare Function BASS_SampleStop Lib "bass.dll" (ByVal handle As Integer) As FlagState

    'Streams
    Public Declare Function BASS_StreamCreate Lib "bass.dll" (ByVal freq As Integer, ByVal chans As Integer, ByVal flags As Integer, ByVal proc As StreamFileCallback, ByVal user As Integer) As Integer
    ''' <summary>
    ''' This overload takes a function pointer as IntPtr, so a caller can pass an already-marshaled
    ''' pointer or IntPtr.Zero instead of a StreamFileCallback; VB chooses between the two by the
    ''' argument's type.
    ''' </summary>
    Public Declare Function BASS_StreamCreate Lib "bass.dll" (ByVal freq As Integer, ByVal chans As Integer, ByVal flags As Integer, ByVal proc As IntPtr, ByVal user As Integer) As Integer
    ''' <summary>
    ''' flags is typed EncodeFlags here, so other flag constants need CType to that enum when
    ''' passed.
    ''' </summary>
    Public Declare Function BASS_StreamCreateFile Lib "bass.dll" (ByVal mem As FlagState, ByVal file As String, ByVal offset As Long, ByVal length As Long, ByVal flags As EncodeFlags) As Integer
    ''' <summary>
    ''' The FileReadCallback becomes a native function pointer and must stay referenced for as long
    ''' as the stream reads through it.
    ''' </summary>
    Public Declare Function BASS_StreamCreateFileUser Lib "bass.dll" (ByVal mem As FlagState, ByVal flags As Integer, ByVal proc As FileReadCallback, ByVal user As Integer) As Integer
    ''' <summary>
    ''' The same lifetime rule holds for the DownloadCallback; Nothing is marshaled as a null
    ''' pointer when no callback is wanted.
    ''' </summary>
    Public Declare Function BASS_StreamCreateURL Lib "bass.dll" (ByVal url As String, ByVal offset As Integer, ByVal flags As Integer, ByVal proc As DownloadCallback, ByVal user As Integer) As Integer
    Public Declare Sub BASS_StreamFree Lib "bass.dll" (ByVal handle As Integer)
    Public Declare Function BASS_StreamGetLength Lib "bass.dll" (ByVal handle As Integer) As Long
    Public Declare Function BASS_StreamGetTags Lib "bass.dll" (ByVal handle As Integer, ByVal tags As TagType) As Integer
    Public Declare Function BASS_StreamPreBuf Lib "bass.dll" (ByVal handle As Integer) As FlagState
    Public Declare Function BASS_StreamPlay Lib "bass.dll" (ByVal handle As Integer, ByVal flush As FlagState, ByVal flags As Integer) As FlagState
    Public Declare Function BASS_StreamGetFilePosition Lib "bass.dll" (ByVal handle As Integer, ByVal mode As Integer) As Integer

#Region "recording"
    ''' <summary>
    ''' BASS_RecordInit has to succeed before BASS_RecordStart can capture from that device.
    ''' </summary>
    Public Declare Function BASS_RecordInit Lib "bass.dll" (ByVal device As Integer) As FlagState
    Public Declare Function BASS_RecordFree Lib "bass.dll" () As FlagState
    Public Declare Sub BASS_RecordGetInfo Lib "bass.dll" (ByRef info As RecordInfo)
    Public Declare Function BASS_RecordGetInputName Lib "bass.dll" (ByVal input As Integer) As Integer
    Public Declare Function BASS_RecordSetInput Lib "bass.dll" (ByVal input As Integer, ByVal setting As Integer) As FlagState
    ''' <summary>
    ''' Two BASS_RecordSetInput overloads exist; VB picks by argument list, two Integers for the
    ''' FlagState form and an added Single volume for the Integer form.
    ''' </summary>
    Public Declare Function BASS_RecordSetInput Lib "bass.dll" (ByVal input As Integer, ByVal flags As Integer, ByVal volume As Single) As Integer
    Public Declare Function BASS_RecordGetInput Lib "bass.dll" (ByVal input As Integer) As Integer
    ''' <summary>
    ''' The RecordCallback is called from native code while recording runs, so keep the delegate
    ''' referenced until recording stops.
    ''' </summary>
    Public Declare Function BASS_RecordStart Lib "bass.dll" (ByVal freq As Integer, ByVal flags As Integer, ByVal proc As RecordCallback, ByVal user As Integer) As Integer
    Public Declare Function BASS_RecordGetDeviceDescription Lib "bass.dll" (ByVal device As Integer) As IntPtr
    Public Declare Function BASS_RecordSetDevice Lib "bass.dll" (ByVal device As Integer) As FlagState
    ''' <summary>
    ''' Name and Driver in RecordDeviceInfo are pointers to text; read them with
    ''' PointerToString(IntPtr).
    ''' </summary>
    Public Declare Function BASS_RecordGetDeviceInfo Lib "bass.dll" (ByVal device As Integer, ByRef info As RecordDeviceInfo) As Boolean
    Public Declare Function BASS_RecordGetDevice Lib "bass.dll" () As Integer
#End Region

    ''' <summary>
    ''' A byte length from BASS_ChannelGetLength converts here to seconds, which FormatSeconds
    ''' renders as mm:ss; BASS_ChannelSeconds2Bytes maps a seek time back to a Long byte position
    ''' for BASS_ChannelSetPosition.
    ''' </summary>
    Public Declare Function BASS_ChannelBytes2Seconds Lib "bass.dll" (ByVal handle As Integer, ByVal pos As Long) As Single
    Public Declare Function BASS_ChannelSeconds2Bytes Lib "bass.dll" (ByVal handle As Integer, ByVal pos As Single) As Long
    Public Declare Function BASS_ChannelGetDevice Lib "bass.dll" (ByVal handle As Integer) As Integer

    ''' <summary>
    ''' Treats handle 0 as no channel and reports Stopped without calling the DLL; any other handle
    ''' goes to BASS_ChannelIsActive, so a nonzero handle that was freed gets whatever that call
    ''' returns.
    ''' </summary>
    Public Shared Function ChannelState(ByVal handle As Integer) As PlaybackState
        Dim state As PlaybackState
        If handle = 0 Then
            state = PlaybackState.Stopped
        Else
            state = BASS_ChannelIsActive(handle)
        End If
        Return state
    End Function

    ''' <summary>
    ''' Declared to return PlaybackState, so callers compare with Stopped, Playing, Stalled or
    ''' Paused directly.
    ''' </summary>
    Public Declare Function BASS_ChannelIsActive Lib "bass.dll" (ByVal handle As Integer) As PlaybackState
    Public Declare Function BASS_ChannelGetFlags Lib "bass.dll" (ByVal handle As Integer) As Integer
    Public Declare Function BASS_ChannelGetInfo Lib "bass.dll" (ByVal handle As Integer, ByRef info As ChannelInfo) As FlagState
    Public Declare Function BASS_ChannelStop Lib "bass.dll" (ByVal handle As Integer) As FlagState
    Public Declare Function BASS_ChannelPause Lib "bass.dll" (ByVal handle As Integer) As FlagState
    ''' <summary>
    ''' flags is Optional and defaults to 0, so BASS_ChannelPlay(handle) works with one argument.
    ''' </summary>
    Public Declare Function BASS_ChannelPlay Lib "bass.dll" (ByVal handle As Integer, Optional ByVal flags As Integer = 0) As Integer
    Public Declare Function BASS_channelresume Lib "bass.dll" (ByVal handle As Integer) As FlagState
    Public Declare Function BASS_ChannelSetAttributes Lib "bass.dll" (ByVal handle As Integer, ByVal freq As Integer, ByVal volume As Integer, ByVal pan As Integer) As FlagState
    Public Declare Function BASS_ChannelSetAttribute Lib "bass.dll" (ByVal handle As Integer, ByVal attrib As Integer, ByVal value As Double) As FlagState
    Public Declare Function BASS_ChannelGetAttributes Lib "bass.dll" (ByVal handle As Integer, ByRef freq As Integer, ByRef volume As Integer, ByRef pan As Integer) As FlagState
    Public Declare Function BASS_ChannelSlideAttributes Lib "bass.dll" (ByVal handle As Integer, ByVal freq As Integer, ByVal volume As Integer, ByVal pan As Integer, ByVal time As Integer) As FlagState
    Public Declare Function BASS_ChannelIsSliding Lib "bass.dll" (ByVal handle As Integer) As Integer
    Public Declare Function BASS_ChannelSet3DAttributes Lib "bass.dll" (ByVal handle As Integer, ByVal mode As Integer, ByVal min As Single, ByVal max As Single, ByVal iangle As Integer, ByVal oangle As Integer, ByVal outvol As Integer) As FlagState
    Public Declare Function BASS_ChannelGet3DAttributes Lib "bass.dll" (ByVal handle As Integer, ByRef mode As Integer, ByRef min As Single, ByRef max As Single, ByRef iangle As Integer, ByRef oangle As Integer, ByRef outvol As Integer) As FlagState
    Public Declare Function BASS_ChannelSetPosition Lib "bass.dll" (ByVal handle As Integer, ByVal pos As Long, ByVal mode As Integer) As FlagState
    Public Declare Function BASS_ChannelGetPosition Lib "bass.dll" (ByVal handle As Integer, ByVal mode As Integer) As Long
    Public Declare Function BASS_ChannelGetLevel Lib "bass.dll" (ByVal handle As Integer) As Integer
    ''' <summary>
    ''' The five overloads differ only in buffer type and VB picks one from the argument passed. For
    ''' sample data, length counts bytes whatever the element type, so a 512-element Single array
    ''' holds 2048 bytes; a BASS_DATA_FFT* value as length asks for spectrum values instead.
    ''' </summary>
    Public Declare Function BASS_ChannelGetData Lib "bass.dll" (ByVal handle As Integer, ByVal buffer As IntPtr, ByVal length As Integer) As Integer
    Public Declare Function BASS_ChannelGetData Lib "bass.dll" (ByVal handle As Integer, ByRef buffer As Single, ByVal length As Integer) As Integer
    Public Declare Function BASS_ChannelGetData Lib "bass.dll" (ByVal handle As Integer, ByRef buffer As Integer, ByVal length As Integer) As Integer
    Public Declare Function BASS_ChannelGetData Lib "bass.dll" (ByVal handle As Integer, ByRef buffer As Short, ByVal length As Integer) As Integer
    Public Declare Function BASS_ChannelGetData Lib "bass.dll" (ByVal handle As Integer, ByRef buffer As Byte, ByVal length As Integer) As Integer
    ''' <summary>
    ''' syncType combines SyncFlags values with Or, param is a 64-bit Long, and the SyncCallback
    ''' delegate must stay referenced until the sync is removed or the channel freed.
    ''' </summary>
    Public Declare Function BASS_ChannelSetSync Lib "bass.dll" (ByVal handle As Integer, ByVal syncType As SyncFlags, ByVal param As Long, ByVal proc As SyncCallback, ByVal user As Integer) As Integer
    Public Declare Function BASS_ChannelRemoveSync Lib "bass.dll" (ByVal handle As Integer, ByVal sync As Integer) As FlagState
    Public Declare Function BASS_ChannelSetDSP Lib "bass.dll" (ByVal handle As Integer, ByVal proc As Integer, ByVal user As Integer) As Integer
    Public Declare Function BASS_ChannelRemoveDSP Lib "bass.dll" (ByVal handle As Integer, ByVal dsp As Integer) As FlagState
    Public Declare Function BASS_ChannelSetEAXMix Lib "bass.dll" (ByVal handle As Integer, ByVal mix As Single) As FlagState
    Public Declare Function BASS_ChannelGetEAXMix Lib "bass.dll" (ByVal handle As Integer, ByRef mix As Single) As FlagState
    Public Declare Function BASS_ChannelSetLink Lib "bass.dll" (ByVal handle As Integer, ByVal chan As Integer) As FlagState
    Public Declare Function BASS_ChannelRemoveLink Lib "bass.dll" (ByVal handle As Integer, ByVal chan As Integer) As FlagState
    ''' <summary>
    ''' BASS_ChannelSetFX returns an effect handle, and the BASS_FXSetParameters overload is chosen
    ''' by the structure type passed, so that structure must match the effect kind because the DLL
    ''' reads it in that effect's layout.
    ''' </summary>
    Public Declare Function BASS_ChannelSetFX Lib "bass.dll" (ByVal handle As Integer, ByVal fxType As Integer) As Integer
    Public Declare Function BASS_ChannelRemoveFX Lib "bass.dll" (ByVal handle As Integer, ByVal fx As Integer) As FlagState
    Public Declare Function BASS_FXSetParameters Lib "bass.dll" (ByVal handle As Integer, ByRef params As Integer) As FlagState
    Public Declare Function BASS_FXSetParameters Lib "bass.dll" (ByVal handle As Integer, ByRef params As ModulatedEffectParams) As FlagState
    Public Declare Function BASS_FXSetParameters Lib "bass.dll" (ByVal handle As Integer, ByRef params As FloatEffectParams) As FlagState
    Public Declare Function BASS_FXSetParameters Lib "bass.dll" (ByVal handle As Integer, ByRef params As FiveFloatParams) As FlagState
    Public Declare Function BASS_FXSetParameters Lib "bass.dll" (ByVal handle As Integer, ByRef params As DistortionParams) As FlagState
    Public Declare Function BASS_FXSetParameters Lib "bass.dll" (ByVal handle As Integer, ByRef params As ModulationParams) As FlagState
    Public Declare Function BASS_FXSetParameters Lib "bass.dll" (ByVal handle As Integer, ByRef params As PanParams) As FlagState
    Public Declare Function BASS_FXSetParameters Lib "bass.dll" (ByVal handle As Integer, ByRef params As ReverbParams) As FlagState
    Public Declare Function BASS_FXSetParameters Lib "bass.dll" (ByVal handle As Integer, ByRef params As Vector3) As FlagState
    Public Declare Function BASS_FXSetParameters Lib "bass.dll" (ByVal handle As Integer, ByRef params As EqualizerParams) As FlagState
    ''' <summary>
    ''' The Get overloads mirror the Set ones and fill the passed structure in place.
    ''' </summary>
    Public Declare Function BASS_FXGetParameters Lib "bass.dll" (ByVal handle As Integer, ByRef params As Integer) As FlagState
    Public Declare Function BASS_FXGetParameters Lib "bass.dll" (ByVal handle As Integer, ByRef params As ModulatedEffectParams) As FlagState
    Public Declare Function BASS_FXGetParameters Lib "bass.dll" (ByVal handle As Integer, ByRef params As FloatEffectParams) As FlagState
    Public Declare Function BASS_FXGetParameters Lib "bass.dll" (ByVal handle As Integer, ByRef params As FiveFloatParams) As FlagState
    Public Declare Function BASS_FXGetParameters Lib "bass.dll" (ByVal handle As Integer, ByRef params As DistortionParams) As FlagState
    Public Declare Function BASS_FXGetParameters Lib "bass.dll" (ByVal handle As Integer, ByRef params As ModulationParams) As FlagState
    Public Declare Function BASS_FXGetParameters Lib "bass.dll" (ByVal handle As Integer, ByRef params As PanParams) As FlagState
    Public Declare Function BASS_FXGetParameters Lib "bass.dll" (ByVal handle As Integer, ByRef params As ReverbParams) As FlagState
    Public Declare Function BASS_FXGetParameters Lib "bass.dll" (ByVal handle As Integer, ByRef params As Vector3) As FlagState
    Public Declare Function BASS_FXGetParameters Lib "bass.dll" (ByVal handle As Integer, ByRef params As EqualizerParams) As FlagState

    Public Function StreamCallback(ByVal handle As Integer, ByVal buffer As Integer, ByVal length As Integer, ByVal user As Integer) As Integer
    End Function

    Public Function FileCallback(ByVal action As Integer, ByVal param1 As Integer, ByVal param2 As Integer, ByVal user As Integer) As Integer
    End Function

    Public Sub SyncCallbackProc(ByVal handle As Integer, ByVal channel As Integer, ByVal data As Integer, ByVal user As Integer)
    End Sub

    Public Sub DspCallback(ByVal handle As Integer, ByVal channel As Integer, ByVal buffer As Integer, ByVal length As Integer, ByVal user As Integer)
    End Sub

    Public Function RecordCallbackProc(ByVal buffer As Integer, ByVal length As Integer, ByVal user As Integer) As Integer
    End Function

    Public Sub DownloadCallbackProc(ByVal buffer As Integer, ByVal length As Integer, ByVal user As Integer)
    End Sub

    ''' <summary>
    ''' Puts the low 16 bits of BASS_GetVersion before the dot and the high 16 bits after it,
    ''' calling BASS_GetVersion a second time for the high part. Str adds a leading space to
    ''' positive numbers, which Trim removes. Example: a version value of 131076 (&amp;H00020004)
    ''' gives low 4 and high 2, so the text is "4.2".
    ''' </summary>
    Public Function GetVersionText() As String
        Dim version As Integer = BASS_GetVersion()
        Dim firstPart As String = Trim(Str(LowWord(version)))
        Dim separator As String = "."
        version = BASS_GetVersion()
        Return firstPart & separator & Trim(Str(HighWord(version)))
    End Function

    ''' <summary>
    ''' Integer division by 65536 moves the upper 16 bits down and And 65535 keeps just those; for
    ''' 131076 this gives 131076 \ 65536 = 2. value is ByRef but never assigned, so the caller's
    ''' variable is untouched.
    ''' </summary>
    Public Function HighWord(ByRef value As Integer) As Integer
        Dim result As Integer = (value \ 65536) And 65535
        Return result
    End Function

    ''' <summary>
    ''' Keeps the lower 16 bits; for 131076 the result is 131076 And 65535 = 4.
    ''' </summary>
    Public Function LowWord(ByRef value As Integer) As Integer
        Dim result As Integer = value And 65535
        Return result
    End Function

    ''' <summary>
    ''' Maps an ErrorCode to fixed English text with one Case per member. DirectXError, Timeout,
    ''' FileFormatError and SpeakerError have no Case, so they and any number outside the enum fall
    ''' to Case Else and return an empty string. code is ByRef but never assigned.
    ''' </summary>
    Public Function ErrorDescription(ByRef code As ErrorCode) As String
        Dim description As String
        Select Case code
            Case ErrorCode.Ok
                description = "All is OK"
            Case ErrorCode.OutOfMemory
                description = "Memory Error"
            Case ErrorCode.FileOpenFailed
                description = "Can't Open the File"
            Case ErrorCode.NoFreeDriver
                description = "Can't Find a Free Sound Driver"
            Case ErrorCode.BufferLost
                description = "The Sample Buffer Was Lost - Please Report This!"
            Case ErrorCode.InvalidHandle
                description = "Invalid Handle"
            Case ErrorCode.UnsupportedFormat
                description = "Unsupported Format"
            Case ErrorCode.InvalidPosition
                description = "Invalid Playback Position"
            Case ErrorCode.NotInitialized
                description = "BASS_Init Has Not Been Successfully Called"
            Case ErrorCode.NotStarted
                description = "BASS_Start Has Not Been Successfully Called"
            Case ErrorCode.AlreadyInitialized
                description = "Already Initialized"
            Case ErrorCode.NotPaused
                description = "Not Paused"
            Case ErrorCode.NotAudioTrack
                description = "Not An Audio Track"
            Case ErrorCode.NoFreeChannel
                description = "Can't Get a Free Channel"
            Case ErrorCode.IllegalType
                description = "An Illegal Type Was Specified"
            Case ErrorCode.IllegalParameter
                description = "An Illegal Parameter Was Specified"
            Case ErrorCode.No3DSupport
                description = "No 3D Support"
            Case ErrorCode.NoEaxSupport
                description = "No EAX Support"
            Case ErrorCode.IllegalDevice
                description = "Illegal Device Number"
            Case ErrorCode.NotPlaying
                description = "Not Playing"
            Case ErrorCode.IllegalSampleRate
                description = "Illegal Sample Rate"
            Case ErrorCode.NotFileStream
                description = "The Stream is Not a File Stream (WAV/MP3)"
            Case ErrorCode.NoHardwareVoices
                description = "No Hardware Voices Available"
            Case ErrorCode.NoModSequence
                description = "The MOD music has no sequence data"
            Case ErrorCode.NoInternet
                description = "No Internet connection could be opened"
            Case ErrorCode.FileCreateFailed
                description = "Couldn't create the file"
            Case ErrorCode.EffectsDisabled
                description = "Effects are not enabled"
            Case ErrorCode.ChannelPlaying
                description = "The channel is playing"
            Case ErrorCode.DataUnavailable
                description = "The requested data is not available"
            Case ErrorCode.ChannelKind
                description = "The channel is a"
            Case ErrorCode.Unknown
                description = "Some Other Mystery Error"
            Case Else
                description = ""
        End Select
        Return description
    End Function

    ''' <summary>
    ''' Wraps the Integer address in an IntPtr and reads a zero-terminated ANSI string from it; an
    ''' address of 0 gives Nothing. Only addresses that fit in 32 bits can be given this way.
    ''' </summary>
    Public Function PointerToString(ByVal address As Integer) As String
        Return Marshal.PtrToStringAnsi(New IntPtr(address))
    End Function

    ''' <summary>
    ''' Reads a zero-terminated ANSI string at address, and returns Nothing for IntPtr.Zero.
    ''' </summary>
    Public Function PointerToString(ByVal address As IntPtr) As String
        Return Marshal.PtrToStringAnsi(address)
    End Function

    ''' <summary>
    ''' TimeSpan.ToString gives hh:mm:ss, optionally followed by a fraction, and Mid from position 4
    ''' for 5 characters keeps mm:ss. Example: 125 seconds gives "00:02:05", so the result is
    ''' "02:05"; 125.5 gives "00:02:05.5000000", still "02:05"; 3725 gives "01:02:05", also "02:05",
    ''' since hours are not part of the result.
    ''' </summary>
    Public Function FormatSeconds(ByVal seconds As Double) As String
        Return Mid(TimeSpan.FromSeconds(seconds).ToString(), 4, 5)
    End Function

    ''' <summary>
    ''' Adds a label only for 1 and 2 channels: 1 gives "1 (Mono)", 2 gives "2 (Stereo)", and
    ''' anything else, such as 6 or 0, is just the number.
    ''' </summary>
    Public Function ChannelsText(ByVal channels As Integer) As String
        Dim text As String
        Select Case channels
            Case 1
                text = channels.ToString() & " (Mono)"
            Case 2
                text = channels.ToString() & " (Stereo)"
            Case Else
                text = channels.ToString()
        End Select
        Return text
    End Function

#End Region

#Region "MIDI fonts"

    Public Declare Function BASS_MIDI_FontInit Lib "bassmidi.dll" (ByVal file As String, ByVal flags As Integer) As Integer
    Public Declare Function BASS_MIDI_FontFree Lib "bassmidi.dll" (ByVal handle As Integer) As Integer
    ''' <summary>
    ''' fonts is the first element of a MidiFontEntry array and count the number of entries to read
    ''' from it; handles in those entries come from BASS_MIDI_FontInit.
    ''' </summary>
    Public Declare Function BASS_MIDI_StreamSetFonts Lib "bassmidi.dll" (ByVal handle As Integer, ByRef fonts As MidiFontEntry, ByVal count As Integer) As Boolean
    Public Declare Function BASS_MIDI_StreamGetFonts Lib "bassmidi.dll" (ByVal handle As Integer, ByRef fonts As MidiFontEntry, ByVal count As Integer) As Integer

#End Region

#Region "TAGS"

    ''' <summary>
    ''' Takes a channel handle and a format string and returns the formatted text as a String.
    ''' </summary>
    Public Declare Function TAGS_Read Lib "tags.dll" (ByVal handle As Integer, ByVal fmt As String) As String
    Public Declare Function TAGS_GetLastErrorDesc Lib "tags.dll" () As Integer
    Public Declare Function TAGS_GetVersion Lib "tags.dll" () As Integer

#End Region

    ''' <summary>
    ''' Only defers to the base finalizer; no native resource is released here, so BASS_Free,
    ''' BASS_WASAPI_Free, BASS_SFX_Free and the stream and plugin free calls have to be made
    ''' explicitly.
    ''' </summary>
    Protected Overrides Sub Finalize()
        MyBase.Finalize()
    End Sub

#Region "Types"

    ''' <summary>
    ''' VB structures lay out fields in declaration order, so field order and types here are the
    ''' binary layout the DLL fills: eight 4-byte fields, 32 bytes. Reordering or retyping a field
    ''' breaks every call that passes this structure.
    ''' </summary>
    Public Structure DeviceInfo
        Public Flags As Integer
        Public [Type] As Integer
        Public Channels As Integer
        Public MinRate As Integer
        Public MinBuffer As Single
        Public MaxBuffer As Single
        Public Priority As Integer
        Public Reserved As Integer
    End Structure

    ''' <summary>
    ''' Filled in place by BASS_WASAPI_GetInfo; same 32-byte size rule as DeviceInfo, with the
    ''' latencies as Single.
    ''' </summary>
    Public Structure DeviceDetails
        Public Inputs As Integer
        Public Outputs As Integer
        Public Flags As Integer
        Public Engine As Integer
        Public Mixer As Integer
        Public MinLatency As Single
        Public MaxLatency As Single
        Public Latency As Single
    End Structure

    ''' <summary>
    ''' WasapiOutput has this shape, and an instance must stay referenced while BASS_WASAPI_Init's
    ''' output uses it.
    ''' </summary>
    Public Delegate Function WasapiProc(ByRef buffer As Byte, ByVal length As Integer, ByVal user As Integer) As Integer

    ''' <summary>
    ''' Both strings are marshaled as pointers to ANSI text when BASS_SFX_WMP_GetPlugin fills the
    ''' structure.
    ''' </summary>
    Public Structure PluginInfo
        Public Name As String
        Public Description As String
    End Structure

    ''' <summary>
    ''' Pack:=1 removes padding, and each Boolean is marshaled as a 4-byte BOOL, so the native size
    ''' is 28 bytes plus three pointers: 40 bytes in a 32-bit process and 52 in a 64-bit one.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)>
    Public Structure PluginDescriptor
        Public Instance As IntPtr
        Public Handle As IntPtr
        Public [Module] As IntPtr
        Public Version As Integer
        Public Size As Integer
        Public IsEnabled As Boolean
        Public IsVisible As Boolean
        Public Order As Integer
        Public Count As Integer
        Public HasConfig As Boolean
    End Structure

    ''' <summary>
    ''' Declared As Integer, so it marshals as a 32-bit value; it has no Flags attribute, so
    ''' ToString on a combination shows the number unless the sum happens to equal a member.
    ''' </summary>
    Public Enum WmaCreateFlags As Integer
        None = 0
        Stereo = 256
        Unicode = 8
        Mono = 4
        Compressed = 128
        Tagged = 16
        Seekable = 262144
        Encrypted = 2097152
        Broadcast = 16777216
        Live = 33554432
        Sample = 50331648
        Multi = 67108864
        Stream = 268435456
        Drm = 536870912
        Video = 285212672
        Rate = 553648128
        Channel = 301989888
        Bits = 570425344
        Pitch = 318767104
        Volume = 587202560
        Position = 335544320
        Length = 603979776
    End Enum

    ''' <summary>
    ''' WmaClientNotify has this shape and EncodeProc matches WmaEncodeCallback; both are passed to
    ''' native code as function pointers and must stay referenced while in use.
    ''' </summary>
    Public Delegate Sub EncodeNotify(ByVal encoder As Integer, ByVal connect As Integer, ByVal ip As Integer, ByVal user As Integer)

    Public Delegate Sub EncodeProc(ByVal encoder As Integer, ByVal type As Integer, ByVal buffer As Integer, ByVal length As Integer, ByVal user As Integer)

    ''' <summary>
    ''' BASS_SetConfig and BASS_GetConfig take this enum, so the number sent to the DLL is the
    ''' member's value.
    ''' </summary>
    Public Enum ConfigOption As Integer
        Buffer = 0
        Update = 1
        Threads = 3
        Latency = 4
        Prebuffer = 5
        Timeout = 6
        Network = 7
        Proxy = 8
        Volume = 9
        Device = 10
        Format = 11
        Logging = 12
    End Enum

    ''' <summary>
    ''' Stands for a native 0/1 truth value; test results with &lt;&gt; FlagState.Off, since a
    ''' nonzero result other than 1 would be an unnamed FlagState value.
    ''' </summary>
    Public Enum FlagState As Integer
        Off = 0
        [On] = 1
    End Enum

    ''' <summary>
    ''' Each member has the number of the BASS_ERROR_* constant it corresponds to, including Unknown
    ''' = -1, so a result of BASS_ErrorGetCode can be compared with either.
    ''' </summary>
    Public Enum ErrorCode As Integer
        Ok = 0
        OutOfMemory = 1
        FileOpenFailed = 2
        NoFreeDriver = 3
        BufferLost = 4
        InvalidHandle = 5
        UnsupportedFormat = 6
        InvalidPosition = 7
        NotInitialized = 8
        NotStarted = 9
        AlreadyInitialized = 14
        NotPaused = 16
        NotAudioTrack = 17
        NoFreeChannel = 18
        IllegalType = 19
        IllegalParameter = 20
        No3DSupport = 21
        NoEaxSupport = 22
        IllegalDevice = 23
        NotPlaying = 24
        IllegalSampleRate = 25
        NotFileStream = 27
        NoHardwareVoices = 29
        NoModSequence = 31
        NoInternet = 32
        FileCreateFailed = 33
        EffectsDisabled = 34
        ChannelPlaying = 35
        DataUnavailable = 37
        ChannelKind = 38
        DirectXError = 39
        Timeout = 40
        FileFormatError = 41
        SpeakerError = 42
        Unknown = -1
    End Enum

    ''' <summary>
    ''' Id3v1, Id3v2 and Ogg equal BASS_TAG_ID3, BASS_TAG_ID3V2 and BASS_TAG_OGG; Ape (6) and Wma
    ''' (8) have no BASS_TAG_* constant in this class.
    ''' </summary>
    Public Enum TagType As Integer
        Id3v1 = 0
        Id3v2 = 1
        Ogg = 2
        Ape = 6
        Wma = 8
    End Enum

    ''' <summary>
    ''' Name and Driver are native text pointers, read with PointerToString(IntPtr) after
    ''' BASS_RecordGetDeviceInfo returns True.
    ''' </summary>
    Public Structure RecordDeviceInfo
        Public Name As IntPtr
        Public Driver As IntPtr
        Public Flags As Integer
    End Structure

    ''' <summary>
    ''' Latency and Device share 256, so a value of 256 prints as one of them but means the same
    ''' bit.
    ''' </summary>
    Public Enum InitFlags As Integer
        None = 0
        Mono = 2
        Stereo = 32768
        Latency = 256
        Device = 256
        Speakers = 2048
    End Enum

    Public Enum OptionFlags As Integer
        [Default] = 1
        Extended = 2
        Buffer = 65536
        Update = 65537
        Threads = 65538
        Logging = 65539
        Network = 65540
        Proxy = 65541
        Volume = 131072
        Device = 131073
        Format = 131074
        Prebuffer = 131075
        Timeout = 131076
        Lock = 131328
    End Enum

    ''' <summary>
    ''' Values equal BASS_ACTIVE_STOPPED to BASS_ACTIVE_PAUSED, which lets ChannelState return the
    ''' native result directly.
    ''' </summary>
    Public Enum PlaybackState As Integer
        Stopped = 0
        Playing = 1
        Stalled = 2
        Paused = 3
    End Enum

    ''' <summary>
    ''' Used as the flags type of BASS_StreamCreateFile; like WmaCreateFlags it is Integer-based
    ''' with no Flags attribute, so combinations are built with Or and read as numbers.
    ''' </summary>
    Public Enum EncodeFlags As Integer
        None = 0
        Stereo = 256
        Mono = 2
        Unicode = 8
        Compressed = 4
        Tagged = 128
        Seekable = 131072
        Encrypted = 262144
        Broadcast = 2097152
        Live = 16777216
        Sample = 33554432
        Multi = 50331648
        Stream = 67108864
        Drm = 268435456
        Video = 536870912
        Rate = 285212672
        Channel = 553648128
        Bits = 301989888
        Pitch = 570425344
        Volume = 318767104
        Position = 587202560
        Length = 335544320
        Extra = 603979776
    End Enum

    ''' <summary>
    ''' Mixtime and Onetime match BASS_SYNC_MIXTIME and BASS_SYNC_ONETIME, End and Meta match their
    ''' constants, and None and Position are both 0; Thread shares 536870912 with BASS_SYNC_MESSAGE.
    ''' </summary>
    Public Enum SyncFlags As Integer
        Mixtime = 1073741824
        Onetime = &H80000000
        Thread = 536870912
        None = 0
        Position = 0
        [End] = 2
        Meta = 4
        Free = 8
        Tags = 5
        Device = 6
        Freq = 7
    End Enum

    ''' <summary>
    ''' Fifteen Integer fields, 60 bytes, filled in place by BASS_GetInfo.
    ''' </summary>
    Public Structure EngineInfo
        Public Flags As Integer
        Public Frequency As Integer
        Public Channels As Integer
        Public Format As Integer
        Public Buffer As Integer
        Public Latency As Integer
        Public Volume As Integer
        Public Devices As Integer
        Public Free As Integer
        Public Sample As Integer
        Public Tracks As Integer
        Public Streams As Integer
        Public Voices As Integer
        Public Reserved As Integer
        Public Extra As Integer
    End Structure

    ''' <summary>
    ''' Six Integer fields, 24 bytes, filled by BASS_RecordGetInfo; Flags and Formats are bit masks
    ''' tested with And.
    ''' </summary>
    Public Structure RecordInfo
        Public Flags As Integer
        Public Formats As Integer
        Public Inputs As Integer
        Public Singles As Integer
        Public Freq As Integer
        Public Channels As Integer
    End Structure

    ''' <summary>
    ''' Fourteen 4-byte fields, 56 bytes. The usual change is a round trip: read with
    ''' BASS_SampleGetInfo, adjust fields, write back with BASS_SampleSetInfo so unchanged fields
    ''' keep their values.
    ''' </summary>
    Public Structure SampleInfo
        Public Flags As Integer
        Public Frequency As Integer
        Public Volume As Integer
        Public Pan As Integer
        Public Length As Integer
        Public Max As Integer
        Public Origres As Integer
        Public MinGap As Single
        Public VarRate As Single
        Public Priority As Integer
        Public Chans As Integer
        Public Reserved As Integer
        Public Mode As Integer
        Public Count As Integer
    End Structure

    ''' <summary>
    ''' Three Singles, 12 bytes; the same shape as Vector3, but only Vector3 has
    ''' BASS_FXSetParameters overloads.
    ''' </summary>
    Public Structure Vector3Float
        Public X As Single
        Public Y As Single
        Public Z As Single
    End Structure

    ''' <summary>
    ''' Seven 4-byte fields mixing Single and Integer, 28 bytes; the Integer fields must stay
    ''' Integer for the DLL to read them correctly.
    ''' </summary>
    Public Structure ModulatedEffectParams
        Public WetDryMix As Single
        Public Depth As Single
        Public Feedback As Single
        Public Frequency As Single
        Public Waveform As Integer
        Public Delay As Single
        Public Phase As Integer
    End Structure

    ''' <summary>
    ''' Six Singles, 24 bytes, picked when this structure is passed to BASS_FXSetParameters or
    ''' BASS_FXGetParameters.
    ''' </summary>
    Public Structure FloatEffectParams
        Public A As Single
        Public B As Single
        Public C As Single
        Public D As Single
        Public E As Single
        Public F As Single
    End Structure

    ''' <summary>
    ''' Five Singles, 20 bytes; differs from FloatEffectParams only by the missing sixth field, so
    ''' choosing the wrong one changes how many bytes the DLL reads.
    ''' </summary>
    Public Structure FiveFloatParams
        Public A As Single
        Public B As Single
        Public C As Single
        Public D As Single
        Public E As Single
    End Structure

    ''' <summary>
    ''' Four Singles and one Integer, 20 bytes.
    ''' </summary>
    Public Structure DistortionParams
        Public Gain As Single
        Public Edge As Single
        Public PostEqCenter As Single
        Public PostEqBandwidth As Single
        Public PreLowpass As Integer
    End Structure

    ''' <summary>
    ''' Seven 4-byte fields, 28 bytes, with Waveform and Mode as Integers.
    ''' </summary>
    Public Structure ModulationParams
        Public Depth As Single
        Public Rate As Single
        Public Feedback As Single
        Public Delay As Single
        Public Waveform As Integer
        Public Phase As Single
        Public Mode As Integer
    End Structure

    ''' <summary>
    ''' Two Integers, 8 bytes.
    ''' </summary>
    Public Structure PanParams
        Public Left As Integer
        Public Right As Integer
    End Structure

    ''' <summary>
    ''' Twelve 4-byte fields, 48 bytes; field order is the layout the DLL reads.
    ''' </summary>
    Public Structure ReverbParams
        Public Mode As Integer
        Public Channels As Integer
        Public Gain As Single
        Public Time As Single
        Public Level As Single
        Public Flags As Integer
        Public Ratio As Single
        Public Size As Integer
        Public Damping As Single
        Public Mix As Single
        Public Spread As Single
        Public Diffusion As Single
    End Structure

    ''' <summary>
    ''' Three Singles, 12 bytes, accepted by its own BASS_FXSetParameters and BASS_FXGetParameters
    ''' overloads.
    ''' </summary>
    Public Structure Vector3
        Public X As Single
        Public Y As Single
        Public Z As Single
    End Structure

    ''' <summary>
    ''' Four Singles, 16 bytes.
    ''' </summary>
    Public Structure EqualizerParams
        Public Center As Single
        Public Bandwidth As Single
        Public Gain As Single
        Public Q As Single
    End Structure

    ''' <summary>
    ''' Mirrors a 16-byte GUID: Data1 takes 4 bytes, Data2 and Data3 2 each, and Data4 is marshaled
    ''' inline as exactly 8 bytes. Assign an 8-element Byte array to Data4 before passing the
    ''' structure ByRef to BASS_SetCLSID.
    ''' </summary>
    Public Structure ClassId
        Public Data1 As Integer
        Public Data2 As Short
        Public Data3 As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)>
        Public Data4() As Byte
    End Structure

    ''' <summary>
    ''' Eight Integers, 32 bytes, filled by BASS_ChannelGetInfo; Type holds one of the BASS_CTYPE_*
    ''' codes.
    ''' </summary>
    Public Structure ChannelInfo
        Public Frequency As Integer
        Public Channels As Integer
        Public Flags As Integer
        Public Format As Integer
        Public [Type] As Integer
        Public Origin As Integer
        Public Filter As Integer
        Public Reserved As Integer
    End Structure

    ''' <summary>
    ''' Two Integers and a Single, 12 bytes; BASS_Mixer_ChannelSetEnvelope takes the first element
    ''' of an array of these plus the number of nodes.
    ''' </summary>
    Public Structure EnvelopePoint
        Public Position As Integer
        Public Node As Integer
        Public Value As Single
    End Structure

    ''' <summary>
    ''' FileCallback has this shape; like every delegate handed to native code, an instance must
    ''' stay referenced for as long as the DLL may call it.
    ''' </summary>
    Public Delegate Function FileReadCallback(ByVal action As Integer, ByVal param1 As Integer, ByVal param2 As Integer, ByVal user As Integer) As Integer

    ''' <summary>
    ''' StreamCallback has this shape and is used with the delegate overload of BASS_StreamCreate.
    ''' </summary>
    Public Delegate Function StreamFileCallback(ByVal handle As Integer, ByVal buffer As Integer, ByVal length As Integer, ByVal user As Integer) As Integer

    ''' <summary>
    ''' SyncCallbackProc has this shape and is passed to BASS_ChannelSetSync.
    ''' </summary>
    Public Delegate Sub SyncCallback(ByVal handle As Integer, ByVal channel As Integer, ByVal data As Integer, ByVal user As Integer)

    ''' <summary>
    ''' DspCallback has this shape.
    ''' </summary>
    Public Delegate Sub ExtendedSyncCallback(ByVal handle As Integer, ByVal channel As Integer, ByVal buffer As Integer, ByVal length As Integer, ByVal user As Integer)

    ''' <summary>
    ''' RecordCallbackProc has this shape and is passed to BASS_RecordStart.
    ''' </summary>
    Public Delegate Function RecordCallback(ByVal buffer As Integer, ByVal length As Integer, ByVal user As Integer) As Integer

    ''' <summary>
    ''' DownloadCallbackProc has this shape and is passed to BASS_StreamCreateURL.
    ''' </summary>
    Public Delegate Sub DownloadCallback(ByVal buffer As Integer, ByVal length As Integer, ByVal user As Integer)

    ''' <summary>
    ''' Three Integers, 12 bytes; Handle holds a value from BASS_MIDI_FontInit, and an array of
    ''' these goes to BASS_MIDI_StreamSetFonts with its count.
    ''' </summary>
    Public Structure MidiFontEntry
        Public Handle As Integer
        Public Preset As Integer
        Public Bank As Integer
    End Structure

#End Region

End Class
