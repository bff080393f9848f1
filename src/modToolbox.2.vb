Option Strict Off
Option Explicit On
Imports NET_MultiString.cMultiString
Imports NET_RPSFont.Utility
Imports VB = Microsoft.VisualBasic

Module modToolbox
    '********************************************************************************
    '* Description:
    '*                - Various utilities are located in this module
    '*                  including data conversion functions, array
    '*                  preparation, exe launch, etc.
    '*
    '********************************************************************************

    Private Const mcMODULE_NAME As String = "modToolbox"
    Private Const mcFIRST_BLOCK_OFFSET As Short = 23
    Private Const mcFIRST_BLOCK_SIZE As Short = 172
    Private Const mcDEFAULT_BLOCK_SIZE As Short = 195
    Private Const mcLAST_BLOCK_SIZE As Short = 196
    Private Const mcTIMESTAMP_SIZE As Short = 6

    '********************************************************************************
    '*   ItemPrep
    '*          Prepare item block count, start address, and length
    '*
    '*  Inputs:
    '*          cBlockItem - cBlock array item
    '*  Outputs:
    '*          startAddr - first address in item block
    '*          Length - length of item block to be checked
    '*          Count - number of item blocks total
    '*  
    '********************************************************************************

    Public Function ItemPrep(Optional ByRef cBlockItem As Object = Nothing, Optional ByRef startAddr As Object = Nothing, Optional ByRef Length As Object = Nothing, Optional ByRef Count As Object = Nothing) As Object
        Const cPROC_NAME As String = "ItemPrep"
        cBlockItem = New Object() {0, 1, 2, 3, 4, 5, _
                                    6, 7, 8, 9, 10, 11, _
                                    12, 13, 14, 15, 16, 17, _
                                    18, 19, 20}

        startAddr = New Object() {mcFIRST_BLOCK_OFFSET, _
                                            mcDEFAULT_BLOCK_SIZE, _
                                            mcDEFAULT_BLOCK_SIZE * 2S, _
                                            mcDEFAULT_BLOCK_SIZE * 3S, _
                                            mcDEFAULT_BLOCK_SIZE * 4S, _
                                            mcDEFAULT_BLOCK_SIZE * 5S, _
                                            mcDEFAULT_BLOCK_SIZE * 6S, _
                                            mcDEFAULT_BLOCK_SIZE * 7S, _
                                            mcDEFAULT_BLOCK_SIZE * 8S, _
                                            mcDEFAULT_BLOCK_SIZE * 9S, _
                                            mcDEFAULT_BLOCK_SIZE * 10S, _
                                            mcDEFAULT_BLOCK_SIZE * 11S, _
                                            mcDEFAULT_BLOCK_SIZE * 12S, _
                                            mcDEFAULT_BLOCK_SIZE * 13S, _
                                            mcDEFAULT_BLOCK_SIZE * 14S, _
                                            mcDEFAULT_BLOCK_SIZE * 15S, _
                                            mcDEFAULT_BLOCK_SIZE * 16S, _
                                            mcDEFAULT_BLOCK_SIZE * 17S, _
                                            mcDEFAULT_BLOCK_SIZE * 18S, _
                                            mcDEFAULT_BLOCK_SIZE * 19S, _
                                            mcDEFAULT_BLOCK_SIZE * 20S}
        Length = New Object() {172, 195, _
                                            195, 195, _
                                            195, 195, _
                                            195, 195, _
                                            195, 195, _
                                            195, 195, _
                                            195, 195, _
                                            195, 195, _
                                            195, 195, _
                                            195, 195, _
                                            196}
        Count = New Object() {1, 1, 1, 1, 1, 1, _
                                            1, 1, 1, 1, 1, 1, _
                                            1, 1, 1, 1, 1, 1, _
                                            1, 1, 1}

    End Function
    '********************************************************************************
    '*   ConcatentateHex
    '*          Add "0" in front of designated String value if String Length is equal "1"
    '*          and add the 4 string values together
    '*
    '*  Inputs:
    '*          r1 - first value in array
    '*          r2 - second value in array
    '*          r3 - third value in array
    '*          r4 - fourth value in array
    '*  Outputs:
    '*          OutVal - Concatenation of values
    '*
    '********************************************************************************
    Function ConcatenateHex(ByVal r1 As String, ByVal r2 As String, ByVal r3 As String, ByVal r4 As String) As String
        Const cPROC_NAME As String = "ConcatenateHex"
        If Len(r1) = 1 Then r1 = "0" & r1
        If Len(r2) = 1 Then r2 = "0" & r2
        If Len(r3) = 1 Then r3 = "0" & r3
        If Len(r4) = 1 Then r4 = "0" & r4
        ConcatenateHex = r1 & r2 & r3 & r4
    End Function
    '******************************************************************************************
    '*   Lent
    '*          Finds description of function
    '*
    '*  Inputs:
    '*          pass - first byte
    '*  Outputs:
    '*          Lent - first byte after it has gone through the rollover
    '*
    '******************************************************************************************
    Function Lent(ByVal pass As String) As String
        Const cPROC_NAME As String = "Lent"
        'This function takes the first byte used in the hash
        'and checks it to be sure it does not exceed 255 (max byte value)
        'Anytime the stated value does in fact go over 255
        'you must simply subtract 256 from the value and this starts
        'converting back from the maximum to the minimum.  This
        'is called the 32 roll-over process
        Do Until Convert.ToInt32(pass) <= 255
            pass = CStr(Convert.ToInt32(pass) - 256)
        Loop
        Lent = CStr(pass)


        Exit Function
    End Function
    '******************************************************************************************
    '*   HashAlgo
    '*          Finds description of function
    '*
    '*  Inputs:
    '*          length - size of blank string
    '*          tid - byte component of passcode
    '*          cal - indicates if you want the upper or lower byte
    '*  Outputs:
    '*          lowByte - first byte
    '*
    '******************************************************************************************
    Function HashAlgo(ByVal length As Object, ByVal tid As Object, ByVal cal As Short) As Byte
        'This function must add up the two key bytes with the length, subscriber id (tid - telephone id sent)
        'the two keys are constants "F5" and "A8" hex which are converted to their decimal values
        'so the hash algo is performed by (key1 + length) XOR (key2 + tid) + statkey then go through
        'this isn't exact but it would be a bitwise compare and shift

        Dim lowByte As Object
        Const cPROC_NAME As String = "HashAlgo"
        'two hash algos for low and high byte
        If cal = 1 Then
            lowByte = (((key1 + length) Xor (key2 + tid)) + statKey)
        Else
            lowByte = (((key1 Xor tid) + (key2 Xor length)) + statKey)
        End If


        'above 255 always (max value of byte is 255 therefore
        'does not apply statkey (13) entry
        'mod by eliminating overage (above 255) items
        Do While lowByte > 255
            lowByte = lowByte - 256
        Loop

        HashAlgo = lowByte

        Exit Function


    End Function

    '********************************************************************************
    '*  Sum
    '*          Sums float values
    '*
    '*  Inputs:
    '*          res1 - given number
    '*          res2 - given number
    '*          res3 - given number
    '*          res4 - given number
    '* Outputs:
    '*          none
    '*
    '********************************************************************************
    Sub Sum(ByVal res1, ByVal res2, ByVal res3, ByVal res4)
        Const cPROC_NAME As String = "Sum"
        res1 = CInt(res1)
        res2 = CInt(res2)
        res3 = CInt(res3)
        res4 = CInt(res4)
        Dim res As Integer
        res = res1 + res2 + res3 + res4
        Do While res > 255
            res = res - 256
        Loop
        gSessionId = res

    End Sub


    Public vUserResponse As Object
    Public gCBlockTmp_RPS(126) As String
    Public gSavedCRCs() As Integer
    Public Const item_Time_Stamp As Short = 43
    '************************************************************************
    Public gEnableRP As Boolean

    Public gMuxPresent As Boolean
    Public gExpanderPresent As Boolean

    Public gCBlockTmp_Panel(126) As String
    Public gCBlockChk_Panel(20) As Integer
    Public gCBlockChk_Rps() As Object
    Public gDataDir(20) As Boolean
    Public gDataFlowDirection(20) As Short
    Public gDatabyte() As Byte
    Public gPanelCRC As Integer
    Public gChkDiff() As Boolean
    Public m_PanelCRC() As Integer
    Public m_PanelItemCRCAndTimestamps(167) As Integer
End Module
