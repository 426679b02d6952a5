Option Strict On
Option Explicit On 


''' <summary>
''' Declarations for t4w.dll. Every function returns an Integer status, and FMain treats only
''' T4_NOERROR as success.
''' </summary>
Module T4W

    ''' <summary>
    ''' Status codes fall into numbered bands: 0 for success, then 1–8, 16–20, 96, 128–131, 147–150,
    ''' 160–164 and 177–182. Values inside the gaps have no constant here, so code that handles
    ''' these statuses should compare against the named constants and keep a fallback branch for any
    ''' unnamed value.
    ''' </summary>
    Public Const T4_NOERROR As Integer = 0
    Public Const T4_NOTAG As Integer = 1
    Public Const T4_DATAERROR As Integer = 2
    Public Const T4_WRITEERROR As Integer = 3
    Public Const T4_ADRESSERROR As Integer = 4
    Public Const T4_WRONGTAG As Integer = 5
    Public Const T4_READERROR As Integer = 6
    Public Const T4_NOTSELECTED As Integer = 7
    Public Const T4_WRONGTAGPW As Integer = 8

    Public Const T4_PARAERRWRITE As Integer = 16
    Public Const T4_PARANOTVALID As Integer = 17
    Public Const T4_PARAERRPWCYCLE As Integer = 18
    Public Const T4_PARANOLOGIN As Integer = 19
    Public Const T4_PARAWRONGPW As Integer = 20

    Public Const T4_READERCHPWFAIL As Integer = 96

    ' Protocol error codes
    Public Const T4_UNKNOWNCOMMAND As Integer = 128
    Public Const T4_WRONGLENGTH As Integer = 129
    Public Const T4_CMDNOTAVAILABLE As Integer = 130
    Public Const T4_COMERRORRFMODULE As Integer = 131

    ' Tranceiver error codes
    Public Const T4_RX_WRONGLENGTH As Integer = 147
    Public Const T4_WRONGBLOCKCNT As Integer = 149
    Public Const T4_POLLNOTINIT As Integer = 150

    ' API error codes
    Public Const T4_ALREADYINIT As Integer = 160
    Public Const T4_NOTINIT As Integer = 161
    Public Const T4_V24_INITFAIL As Integer = 162

    Public Const T4_NOREADERSELECTED As Integer = 164

    ' Serial port error codes
    Public Const T4_RX_TIMEOUT As Integer = 177
    Public Const T4_RX_WRONGANSWER As Integer = 178
    Public Const T4_RX_WRONGCSUM As Integer = 179
    Public Const T4_RX_PARITY As Integer = 180
    Public Const T4_RX_OVERRUN As Integer = 181
    Public Const T4_RX_FRAME As Integer = 182

    'Tag Types
    Public Const T4_TYPE_IDRO_A As Integer = 0
    Public Const T4_TYPE_IDRW_B As Integer = 1
    Public Const T4_TYPE_IDRW_C As Integer = 2
    Public Const T4_TYPE_IDRW_D As Integer = 3
    Public Const T4_TYPE_IDRW_E As Integer = 4
    Public Const T4_TYPE_IDRO_G As Integer = 5

    'Tag Types Masks
    Public Const T4_MSK_IDRO_A As Integer = 1
    Public Const T4_MSK_IDRW_B As Integer = 2
    Public Const T4_MSK_IDRW_C As Integer = 4
    Public Const T4_MSK_IDRW_D As Integer = 8
    Public Const T4_MSK_IDRW_E As Integer = 16
    Public Const T4_MSK_IDRO_G As Integer = 32

    '/********************************************************************
    ' * Function prototypes
    ' ********************************************************************/

    'Modul Application
    Declare Function T4FindCOMPortNr Lib "t4w.dll" Alias "_T4FindCOMPortNr@0" () As Integer
    ''' <summary>
    ''' A Declare without Ansi or Unicode marshals this String as ANSI.
    ''' </summary>
    Declare Function T4Init Lib "t4w.dll" Alias "_T4Init@4" (ByVal ComPort As String) As Integer
    Declare Function T4DeInit Lib "t4w.dll" Alias "_T4DeInit@0" () As Integer


    'Modul Select/Polling
    Declare Function T4SelectTag Lib "t4w.dll" Alias "_T4SelectTag@8" (ByRef TagType As Byte, ByRef SerialNumber As Byte) As Integer
    ''' <summary>
    ''' A ByRef Byte parameter passes the address of one byte, so a caller can pass the first
    ''' element of a byte array to hand the DLL a buffer. That array must be at least as large as
    ''' whatever the DLL writes, and these declarations carry no size.
    ''' </summary>
    Declare Function T4SelectTagPW Lib "t4w.dll" Alias "_T4SelectTagPW@12" (ByRef PassWord As Byte, ByRef TagType As Byte, ByRef SerialNumber As Byte) As Integer
    Declare Function T4InitTagPoll Lib "t4w.dll" Alias "_T4InitTagPoll@4" (ByRef PassWord As Byte) As Integer
    Declare Function T4DoTagPoll Lib "t4w.dll" Alias "_T4DoTagPoll@8" (ByRef TagType As Byte, ByRef SerialNumber As Byte) As Integer

    'Modul TagIO
    Declare Function T4WriteData Lib "t4w.dll" Alias "_T4WriteData@12" (ByVal BlockAdress As Byte, ByVal BlockCount As Byte, ByRef Data As Byte) As Integer
    Declare Function T4ReadData Lib "t4w.dll" Alias "_T4ReadData@12" (ByVal BlockAdress As Byte, ByVal BlockCount As Byte, ByRef Data As Byte) As Integer
    ''' <summary>
    ''' The config variants take no count and pass one address plus one buffer.
    ''' </summary>
    Declare Function T4WriteConfigData Lib "t4w.dll" Alias "_T4WriteConfigData@8" (ByVal BlockAdress As Byte, ByRef Data As Byte) As Integer
    Declare Function T4ReadConfigData Lib "t4w.dll" Alias "_T4ReadConfigData@8" (ByVal BlockAdress As Byte, ByRef Data As Byte) As Integer
    Declare Function T4ConfigurationReset Lib "t4w.dll" Alias "_T4ConfigurationReset@0" () As Integer


    'Modul Configuration
    Declare Function T4SetTagDriver Lib "t4w.dll" Alias "_T4SetTagDriver@4" (ByVal Driver As Byte) As Integer
    Declare Function T4SetTagOptions Lib "t4w.dll" Alias "_T4SetTagOptions@8" (ByVal TagType As Byte, ByVal TagOptions As Byte) As Integer


    'Modul IO
    Declare Function T4IOSetConfig Lib "t4w.dll" Alias "_T4IOSetConfig@8" (ByVal IODirection As Byte, ByVal IOLevel As Byte) As Integer
    Declare Function T4IOSetDefaults Lib "t4w.dll" Alias "_T4IOSetDefaults@4" (ByVal IODefaultValue As Byte) As Integer
    ''' <summary>
    ''' InputState is an output parameter, so the DLL writes the input byte into the caller's
    ''' variable.
    ''' </summary>
    Declare Function T4IOReadInputs Lib "t4w.dll" Alias "_T4IOReadInputs@4" (ByRef InputState As Byte) As Integer
    Declare Function T4IOSetOutputs Lib "t4w.dll" Alias "_T4IOSetOutputs@4" (ByVal SetBits As Byte) As Integer
    Declare Function T4IOClearOutputs Lib "t4w.dll" Alias "_T4IOClearOutputs@4" (ByVal ClearBits As Byte) As Integer
    Declare Function T4IOBeep Lib "t4w.dll" Alias "_T4IOBeep@12" (ByVal BeepBits As Byte, ByVal Duration As Byte, ByVal Frequency As Byte) As Integer


    'Modul Miscellaneous
    Declare Function T4VersionTagReader Lib "t4w.dll" Alias "_T4VersionTagReader@4" (ByRef Version As Byte) As Integer
    Declare Function T4VersionLibrary Lib "t4w.dll" Alias "_T4VersionLibrary@0" () As Integer
    ''' <summary>
    ''' Unlike the other functions, this returns a String rather than an Integer status, so its
    ''' result cannot be checked against the constants above.
    ''' </summary>
    Declare Function T4GetStatusString Lib "t4w.dll" Alias "_T4GetStatusString@0" () As String

End Module
