''' <summary>
''' Declares the shared enumerations and constants that the rest of the program refers to by name.
''' These cover input filters and input methods, version text and delimiters, device file paths,
''' Windows message identifiers, hot-key codes, a numbered set of GEN_ codes and operation status
''' codes. The module has no logic, and its only changeable value is the version text. The hot-key
''' bound and the F-key codes must agree with the table and key translation in modGlobals.
''' </summary>
Module modDefs
    ''' <summary>
    ''' Members are numbered implicitly from 0 in declaration order, so enNumberOnly is 0 and
    ''' enYesNoOnly is 8; inserting a member shifts every later value.
    ''' </summary>
    Public Enum enASCIIFilter
        enNumberOnly
        enLetterNumber
        enLetterOnly
        enCapsLetterNumber
        enCapLetterOnly
        enFullAscii
        enFullAsciiLowerCaseOnly
        enExtendedNumeric
        enYesNoOnly
    End Enum
    Public Enum enInputMethod
        enRFlexTextBox
        enRFlexMenuBox
    End Enum
    ''' <summary>
    ''' Declared as a variable rather than a Const, so it can be assigned or extended at run time,
    ''' unlike every other text value here.
    ''' </summary>
    Public gstrRFLEX_VER As String = "RFlex Version "
    Public Const gstrRFLEX_COPYRIGHT As String = "Copyright (C) Zalrotra 2004-2007"
    Public Const RFLEX_CFG_PASSWORD As String = "rfctrl"
    Public Const RFLEX_DELIM As String = "~"
    Public Const RFLEX_MENU_DELIM As String = ";"
    Public Const MAX_CMD_ARRAY_SIZE As Integer = 32
    Public Const RFLEX_MAX_LINES As Integer = 25
    Public Const WHT_SPC_AT_BRDR As Integer = 2
    ''' <summary>
    ''' Paths start at the device root with no drive letter; the configuration file has one path
    ''' under \File Store and a default under \Program Files.
    ''' </summary>
    Public Const RFLEX_CONFIG_FILE As String = "\File Store\RFlex\RFlexConfig.txt"
    Public Const RFLEX_LICENSE_FILE As String = "\File Store\RFlex\RFlexLicense.txt"
    Public Const RFLEX_DEFAULT_CONFIG_FILE As String = "\Program Files\RFlex\RFlexConfig.txt"
    Public Const RFLEX_LOGO_FILE As String = "\Program Files\RFlex\logo.bmp"
    'Windows CE Messages
    Public Const WM_CLOSE As Int32 = &H10
    Public Const WM_KEYDOWN As Int32 = &H100
    Public Const WM_CHAR As Int32 = &H102
    Public Const WM_SYSKEYDOWN As Int32 = &H104
    Public Const WM_HOTKEY As Int32 = &H312


    ''' <summary>
    ''' This is the upper bound of the hot-key flag array in modGlobals, so the array has 257
    ''' entries, indexes 0 to 256, and HK_SCAN uses the top index.
    ''' </summary>
    Public Const MAX_HOT_KEY As Integer = 256
    ' Hot Keys
    Public Const HK_SCAN As Integer = 256
    ''' <summary>
    ''' Enter, Esc, the arrows, Backspace, Space, Shift and Ctrl use the standard Windows
    ''' virtual-key codes, while HK_Plus and HK_Minus are the character codes of + and -.
    ''' </summary>
    Public Const HK_ENTER As Integer = 13
    Public Const HK_ESC As Integer = 27
    Public Const HK_LTARROW As Integer = 37
    Public Const HK_UPARROW As Integer = 38
    Public Const HK_RTARROW As Integer = 39
    Public Const HK_DNARROW As Integer = 40
    Public Const HK_BKSP As Integer = 8
    Public Const HK_SPACE As Integer = 32
    Public Const HK_SHIFT As Integer = 16
    Public Const HK_CTRL As Integer = 17
    Public Const HK_SYMBOL_GRNDOT As Integer = 125
    Public Const HK_SYMBOL_REDDOT As Integer = 126
    Public Const HK_SYMBOL_ENTER As Integer = 134
    Public Const HK_Plus As Int32 = 43
    Public Const HK_Minus As Int32 = 45
    ''' <summary>
    ''' F-key codes 187 to 210 sit 75 above the Windows virtual-key codes 112 to 135; GetCEKey
    ''' removes that offset only for 187 to 198, so HK_F1 maps to 112.
    ''' </summary>
    Public Const HK_F1 As Integer = 187
    Public Const HK_F2 As Integer = 188
    Public Const HK_F3 As Integer = 189
    Public Const HK_F4 As Integer = 190
    Public Const HK_F5 As Integer = 191
    Public Const HK_F6 As Integer = 192
    Public Const HK_F7 As Integer = 193
    Public Const HK_F8 As Integer = 194
    Public Const HK_F9 As Integer = 195
    Public Const HK_F10 As Integer = 196
    Public Const HK_F11 As Integer = 197
    Public Const HK_F12 As Integer = 198
    Public Const HK_F13 As Integer = 199
    Public Const HK_F14 As Integer = 200
    Public Const HK_F15 As Integer = 201
    Public Const HK_F16 As Integer = 202
    Public Const HK_F17 As Integer = 203
    Public Const HK_F18 As Integer = 204
    Public Const HK_F19 As Integer = 205
    Public Const HK_F20 As Integer = 206
    Public Const HK_F21 As Integer = 207
    Public Const HK_F22 As Integer = 208
    Public Const HK_F23 As Integer = 209
    Public Const HK_F24 As Integer = 210

    ''' <summary>
    ''' GEN_ codes run consecutively from 0 to 27, skip 28 and 29, then use 30 for GEN_DEFAULT and
    ''' 99 for GEN_ALL_OFF.
    ''' </summary>
    Public Const GEN_CODE11 As Long = 0
    Public Const GEN_CODE16K As Long = 1
    Public Const GEN_CODE39 As Long = 2
    Public Const GEN_CODE49 As Long = 3
    Public Const GEN_CODE93 As Long = 4
    Public Const GEN_CODE128 As Long = 5
    Public Const GEN_UPC_EAN As Long = 6
    Public Const GEN_UPC As Long = 7
    Public Const GEN_UPCA As Long = 8
    Public Const GEN_UPCE As Long = 9
    Public Const GEN_UPCE0 As Long = 10
    Public Const GEN_UPCE1 As Long = 11
    Public Const GEN_EAN As Long = 12
    Public Const GEN_EAN13 As Long = 13
    Public Const GEN_EAN8 As Long = 14
    Public Const GEN_CODABAR As Long = 15
    Public Const GEN_2OF5 As Long = 16
    Public Const GEN_2OF5INT As Long = 17
    Public Const GEN_2OF5IND As Long = 18
    Public Const GEN_2OF5DIS As Long = 19
    Public Const GEN_MSI_PLESSEY As Long = 20
    Public Const GEN_MSI As Long = 21
    Public Const GEN_PLESSEY As Long = 22
    Public Const GEN_PLESSEY_ALPHA As Long = 23
    Public Const GEN_PLESSEY_ISBN As Long = 24
    Public Const GEN_PLESSEY_PURE As Long = 25
    Public Const GEN_PLESSEY_SAIN As Long = 26
    Public Const GEN_OTHERS As Long = 27
    Public Const GEN_DEFAULT As Long = 30
    Public Const GEN_ALL_OFF As Long = 99

    ''' <summary>
    ''' Values come only from declaration order, so reordering or inserting a member renumbers every
    ''' later status.
    ''' </summary>
    Public Enum enOpStatus
        enOperationSuccess      '0
        enInvalidIPAddress      '1
        enFailedToConnect       '2
        enInvalidSocketState    '3
        enFailedOnSend          '4
        enFailedOnReceive       '5
        enInvalidPort           '6
        enSocketFailure         '7
        enSocketNotConnected    '8
        enOperationFailed       '9
        enUserRequestedLogoff   '10
        enErrLogOff             '11
        enErrStatusData         '12
    End Enum

End Module
