' Declarations of the card reader's native library MasterRD.dll (rf_* functions).
' Every function returns 0 on success and a nonzero code on failure. The first argument of
' each device call is the device number (0 for the single attached reader, C unsigned short).
' Arguments declared ByRef ... As Byte receive an array's first element, e.g. Tarjeta(0): the
' library reads or fills the array from that address, so the array must be large enough
' (16 bytes for a block, 6 for a key, 7 or more for a serial number).
' Under Mono, "MasterRD.dll" is found as libMasterRD.so (see stubs/MasterRD/).
Module MasterRD

    ' Opens serial port number port (1 = COM1 ...) at the given speed in baud.
    Public Declare Function rf_init_com Lib "MasterRD.dll" (ByVal port As Integer, ByVal baud As Integer) As Integer

    ' Closes the port opened by rf_init_com.
    Public Declare Function rf_ClosePort Lib "MasterRD.dll" () As Integer

    ' Chooses the reader's mode: &H31 ISO 15693, &H41 ISO 14443A (MIFARE).
    Public Declare Function rf_init_type Lib "MasterRD.dll" (ByVal icdev As Short, ByVal type As Byte) As Integer

    ' Requests a card in the field (&H26 idle cards, &H52 all cards); tagType receives the card
    ' type (&H0004 MIFARE Classic 1K, &H0044 Ultralight/NFC).
    Public Declare Function rf_request Lib "MasterRD.dll" (ByVal icdev As Short, ByVal model As Byte, ByRef tagType As Short) As Integer

    ' Anticollision: fills snr with the card's serial number and snrLen with its length.
    Public Declare Function rf_anticoll Lib "MasterRD.dll" (ByVal icdev As Short, ByVal bcnt As Byte, ByRef snr As Byte, ByRef snrLen As Byte) As Integer

    ' Selects the card whose serial number (snrLen bytes) is at snr; size receives its SAK.
    Public Declare Function rf_select Lib "MasterRD.dll" (ByVal icdev As Short, ByRef snr As Byte, ByVal snrLen As Byte, ByRef size As Byte) As Integer

    ' Selects an Ultralight/NFC card: fills snr with its 7-byte serial number and snrLen with 7.
    Public Declare Function rf_ul_select Lib "MasterRD.dll" (ByVal icdev As Short, ByRef snr As Byte, ByRef snrLen As Byte) As Integer

    ' Authenticates the sector of block with the 6 key bytes at key; mode &H60 key A, &H61 key B.
    Public Declare Function rf_M1_authentication2 Lib "MasterRD.dll" (ByVal icdev As Short, ByVal mode As Byte, ByVal block As Byte, ByRef key As Byte) As Integer

    ' Reads one 16-byte block into data; dataLen receives the count of bytes read.
    Public Declare Function rf_M1_read Lib "MasterRD.dll" (ByVal icdev As Short, ByVal block As Byte, ByRef data As Byte, ByRef dataLen As Byte) As Integer

    ' Writes the 16 bytes at data into one block.
    Public Declare Function rf_M1_write Lib "MasterRD.dll" (ByVal icdev As Short, ByVal block As Byte, ByRef data As Byte) As Integer

    ' Sounds the reader's buzzer for msec units.
    Public Declare Function rf_beep Lib "MasterRD.dll" (ByVal icdev As Short, ByVal msec As Byte) As Integer

    ' Sets the reader's LED color.
    Public Declare Function rf_light Lib "MasterRD.dll" (ByVal icdev As Short, ByVal color As Byte) As Integer

    ' ISO 15693 inventory (reader in &H31 mode): fills data with the tag's bytes and dataLen
    ' with their count.
    Public Declare Function ISO15693_Inventory Lib "MasterRD.dll" (ByVal icdev As Short, ByRef data As Byte, ByRef dataLen As Byte) As Integer

End Module
