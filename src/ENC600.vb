''' <summary>
''' Exposes the native enc600.dll to VB code. Declare statements bind each DLL entry point, and the
''' constants name the byte values those calls take for cards, axes, counting modes, reset bits and
''' on/off states. The structures group one card's address with six per-axis settings. Nothing in
''' this module calls the DLL itself.
''' </summary>
Module ENC600
    Public Structure AXIS_PARAM
        Dim mode As Byte
        Dim value As Integer
        Dim index As Byte
    End Structure

    ''' <summary>
    ''' Holds one card's address beside one AXIS_PARAM per axis. Long is 64-bit in VB.NET, matching
    ''' the address parameter of ENC6_REGISTRATION.
    ''' </summary>
    Public Structure ENC600_CARD
        Dim address As Long
        Dim x1 As AXIS_PARAM
        Dim x2 As AXIS_PARAM
        Dim x3 As AXIS_PARAM
        Dim x4 As AXIS_PARAM
        Dim x5 As AXIS_PARAM
        Dim x6 As AXIS_PARAM
    End Structure

    ''' <summary>
    ''' Card numbers start at 0, while the axis numbers below start at 1.
    ''' </summary>
    Public Const ENC6_CARD1 As Integer = 0
    Public Const ENC6_CARD2 As Integer = 1
    Public Const ENC6_CARD3 As Integer = 2

    Public Const ENC6_ON As Integer = 1
    Public Const ENC6_OFF As Integer = 0

    Public Const ENC6_CW As Integer = 0
    Public Const ENC6_CCW As Integer = 1

    Public Const ENC6_X1_axis As Integer = 1
    Public Const ENC6_X2_axis As Integer = 2
    Public Const ENC6_X3_axis As Integer = 3
    Public Const ENC6_X4_axis As Integer = 4
    Public Const ENC6_X5_axis As Integer = 5
    Public Const ENC6_X6_axis As Integer = 6

    Public Const ENC6_QUADRANT As Integer = 0
    Public Const ENC6_CW_CCW As Integer = 1
    Public Const ENC6_PULSE_DIR As Integer = 2

    ''' <summary>
    ''' Bits 6 and 7 overlap neither each other nor the mode values 0 to 2. Combined with Or they
    ''' give &amp;HC0 (192).
    ''' </summary>
    Public Const ENC6_HR_RESET As Integer = &H40   '64
    Public Const ENC6_INDEX_RESET As Integer = &H80  '128

    Public Const ENC6_YES As Integer = 1
    Public Const ENC6_NO As Integer = 0

    Public Declare Sub ENC6_INITIAL Lib "enc600.dll" ()
    Public Declare Sub ENC6_END Lib "enc600.dll" ()
    Public Declare Function ENC6_REGISTRATION Lib "enc600.dll" (ByVal cardNo As Byte, ByVal address As Long) As Byte
    Public Declare Sub ENC6_INIT_CARD Lib "enc600.dll" (ByVal cardNo As Byte, ByVal x1_mode As Byte, ByVal x2_mode As Byte, ByVal x3_mode As Byte, ByVal x4_mode As Byte, ByVal x5_mode As Byte, ByVal x6_mode As Byte)
    Public Declare Sub ENC6_CONFIG Lib "enc600.dll" (ByVal cardNo As Byte, ByVal x1_mode As Byte, ByVal x2_mode As Byte, ByVal x3_mode As Byte, ByVal x4_mode As Byte, ByVal x5_mode As Byte, ByVal x6_mode As Byte)
    ''' <summary>
    ''' Returns the count as a 32-bit signed Integer.
    ''' </summary>
    Public Declare Function ENC6_GET_ENCODER Lib "enc600.dll" (ByVal cardNo As Byte, ByVal axis As Byte) As Integer
    Public Declare Sub ENC6_RESET_ENCODER Lib "enc600.dll" (ByVal cardNo As Byte, ByVal axis As Byte)
    Public Declare Function ENC6_GET_INDEX Lib "enc600.dll" (ByVal cardNo As Byte, ByVal axis As Byte) As Byte
    Public Declare Sub ENC6_DO Lib "enc600.dll" (ByVal cardNo As Byte, ByVal state As Byte)

End Module
