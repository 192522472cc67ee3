' Treats each character of a string as one byte of a big-endian binary number, and converts such
' strings to and from a 32-symbol text form and to and from hexadecimal. Base32Enc reads the
' lowest 5 bits of the last character, then calls ShiftStrRight to move the whole string down 5
' bits. Base32Dec does the reverse: it calls ShiftStrLeft to make room and ORs each symbol's value
' into the last character. Both use the B32Map constant as the digit table, where a symbol's
' position minus one is its value. The hex helpers map two hex digits to one character code and
' back, and RemoveDashes deletes every '-' from its input.
Option Explicit On

Module Mod_LicStrFuncs

    ' To avoid ambiquity between the characters "O" and "0" and "l" and "1"
    ' Those characters were left out from target Base-32 string.
    Const B32Map As String = "0123456789ABCDEFGHJKLMNPRSTVWXYZ"

    Function RemoveDashes(ByVal StrIn As String) As String
        ' Replace deletes every hyphen, so "AB-CD-EF" becomes "ABCDEF"; input without hyphens
        ' comes back unchanged.
        RemoveDashes = Replace(StrIn, "-", "")
    End Function

    ''' <summary>
    ''' Shifts the whole string left by Bits bits as one big-endian number, dropping bits that leave
    ''' the first character and filling zeros from the right, so the result keeps the input length.
    ''' When Bits reaches the total bit count, the result is all null characters. Example with bytes
    ''' 12 34 (hex) and Bits 4: the first byte gives 20, the second adds its top nibble 3 to make 23
    ''' and leaves 40, so the result is 23 40.
    ''' </summary>
    Function ShiftStrLeft(ByVal StrIn As String, ByVal Bits As Long) As String
        Dim x As Long
        Dim SuffixStr As String
        Dim OutStr As String
        Dim CurrByte As Byte
        Dim LeftMask As Byte
        Dim RightMask As Byte
        Dim LeftCarry As Byte
        Dim RightCarry As Byte
        Dim CurrShifted As Byte
        Dim UpCarry As Byte
        Dim LowCarry As Byte
        Dim InSizeBits As Integer
        Dim InSizeBytes As Long
        Dim InSize As Integer
        Dim BytesToPad As Long
        Dim BitShift As Byte

        OutStr = ""
        InSizeBytes = CLng(Int(Bits / 8)) ' Full bytes 
        BitShift = CByte(Bits Mod 8) ' Bits to shift 
        ' Create Masks 
        LeftMask = CByte(255 - (2 ^ CDbl(8 - BitShift) - 1))
        RightMask = CByte(Not (LeftMask))
        ' Create carrying mask                                   
        LowCarry = CByte(2 ^ CDbl(BitShift) - 1)
        ' Let's go 
        x = 1
        InSize = Len(StrIn)
        InSizeBits = InSize * 8
        SuffixStr = StrIn
        ' Is full byte shift            
        If InSizeBits > Bits Then
            ' Yes is full byte shift 
            If InSizeBytes > 0 Then
                ' Whole-byte part of the shift: drop the first InSizeBytes characters and append
                ' as many nulls, so the length stays the same.
                SuffixStr = Right$(SuffixStr, (InSize) - (InSizeBytes))
                For x = 1 To InSizeBytes ' Pad left with zero left bytes 
                    SuffixStr = SuffixStr + vbNullChar
                Next x
                OutStr = SuffixStr
            End If

            ' Process bit partial byte shift if any 
            If BitShift > 0 Then
                ' Each character's top BitShift bits move down to complete the previous output
                ' byte, and its low bits move up to start the next one; the first character's top
                ' bits fall off the left end.
                For x = 1 To Len(SuffixStr)
                    CurrByte = Asc(Mid(SuffixStr, x, 1))
                    RightCarry = CurrByte And LeftMask And &HFF
                    LeftCarry = CByte(CurrByte And RightMask And &HFF)
                    RightCarry = CByte(Int(RightCarry / (2 ^ CDbl(8 - BitShift))))
                    LeftCarry = CByte(LeftCarry * (2 ^ CDbl(BitShift)))
                    If x = 1 Then
                        CurrShifted = LeftCarry
                        OutStr = CStr("")
                    Else
                        CurrShifted = CurrShifted Or RightCarry
                        OutStr = OutStr + Chr(CurrShifted)
                        CurrShifted = LeftCarry
                    End If
                Next x

                ' final stuff  Carry Masking and Chr();
                CurrShifted = CurrShifted Or (RightCarry And CByte(Not (LowCarry) And &HFF))
                OutStr = OutStr + Chr(CurrShifted)
            End If
        Else

            ' Zero out string
            For x = 1 To InSize ' Zero out Output 
                OutStr = OutStr + vbNullChar
            Next x
        End If

        ShiftStrLeft = OutStr
    End Function


    ''' <summary>
    ''' Mirror of ShiftStrLeft: shifts right by Bits bits, dropping bits off the last character and
    ''' filling zeros from the left while keeping the length, and returns nulls when Bits reaches
    ''' the total bit count. Example: bytes 12 34 (hex) shifted by 4 become 01 23.
    ''' </summary>
    Function ShiftStrRight(ByVal StrIn As String, ByVal Bits As Long) As String
        Dim x As Long
        Dim SuffixStr As String
        Dim OutStr As String
        Dim CurrByte As Byte
        Dim LeftMask As Byte
        Dim RightMask As Byte
        Dim LeftCarry As Byte
        Dim RightCarry As Byte
        Dim CurrShifted As Byte
        Dim UpCarry As Byte
        Dim LowCarry As Byte
        Dim InSizeBits As Integer
        Dim InSizeBytes As Long
        Dim InSize As Integer
        Dim BytesToPad As Long
        Dim BitShift As Byte

        InSizeBytes = CLng(Int(Bits / 8)) ' Full bytes 
        BitShift = CByte(Bits Mod 8) ' Bits to shift 
        ' Create Masks 
        LeftMask = CByte(255 - (2 ^ CDbl(BitShift) - 1))
        RightMask = CByte(Not (LeftMask))
        ' Create carrying mask                                   
        LowCarry = CByte(2 ^ CDbl(BitShift) - 1)
        ' Let's go 
        x = 1
        InSize = Len(StrIn)
        InSizeBits = InSize * 8
        SuffixStr = StrIn
        ' Is full byte shift            
        If InSizeBits > Bits Then

            ' Yes is full byte shift 
            If InSizeBytes > 0 Then
                ' Full-byte part: keep the leftmost characters and prepend the same number of
                ' nulls.
                SuffixStr = Left(SuffixStr, (InSize) - (InSizeBytes))
                For x = 1 To InSizeBytes 'pad left with zero left bytes' 
                    SuffixStr = vbNullChar + SuffixStr
                Next x
                OutStr = SuffixStr
            End If

            ' Process bit partial byte shift if any 
            If BitShift > 0 Then
                OutStr = ""
                ' Walks backwards: each step emits the byte to the right, built from that byte's
                ' shifted-down bits (CurrShifted) and the current byte's low bits moved to the
                ' top; the last character's low bits fall off.
                For x = Len(SuffixStr) To 1 Step -1
                    CurrByte = CByte(Asc(Mid(SuffixStr, x, 1)))
                    LeftCarry = CByte(CurrByte And LeftMask)
                    LeftCarry = CByte(LeftCarry / (2 ^ CDbl(BitShift)))
                    RightCarry = CByte(CurrByte And RightMask)
                    RightCarry = CByte(RightCarry * (2 ^ CDbl(8 - BitShift)))
                    If x = Len(SuffixStr) Then
                        CurrShifted = LeftCarry
                    Else
                        CurrByte = CByte(RightCarry Or CurrShifted)
                        CurrShifted = LeftCarry
                        OutStr = Chr(CurrByte) + OutStr
                    End If
                Next x

                ' final stuff  Carry Masking and Chr();
                OutStr = Chr(CurrShifted) + OutStr
            End If

        Else
            ' Zero out string
            For x = 1 To InSize
                OutStr = OutStr + vbNullChar
            Next x
            ' Zero out string
        End If

        ShiftStrRight = OutStr
    End Function


    ''' <summary>
    ''' Produces ceil(bits/5) symbols, most significant first, by repeatedly reading the last
    ''' character's low 5 bits and shifting the working copy right 5 bits. Two characters (16 bits)
    ''' need 4 symbols; for bytes 00 21 (hex), value 33, the steps read 1, 1, 0, 0 and give "0011".
    ''' An empty string gives "".
    ''' </summary>
    Function Base32Enc(ByVal StrIn As String) As String
        Dim x As Long
        Dim y As Byte
        Dim z As Long
        Dim Base32Conv As String
        Dim InPutTmp As String
        Dim OutPutTmp As String
        Dim InBits As Long
        Dim OutchrsReq As Integer
        Dim InLeftOver As Integer
        Dim StrOffSet As Long
        Dim Currbyte As Byte

        OutPutTmp = ""
        InPutTmp = StrIn
        InBits = Len(StrIn) * 8
        OutchrsReq = CInt(Int(InBits / 5))
        If (InBits Mod 5) <> 0 Then OutchrsReq = OutchrsReq + 1
        InLeftOver = Len(StrIn)
        StrOffSet = 0
        Currbyte = 31
        For z = 1 To OutchrsReq
            y = Asc(Mid(InPutTmp, Len(InPutTmp), 1))
            ' Masking with 31 keeps the value in 0 to 31, and the +1 turns it into Mid's 1-based
            ' index into B32Map.
            y = CByte((y) And Currbyte) + 1
            Base32Conv = Mid(B32Map, y, 1)
            InPutTmp = ShiftStrRight(InPutTmp, 5)
            OutPutTmp = Base32Conv + OutPutTmp
        Next z

        Base32Enc = OutPutTmp
    End Function

    ''' <summary>
    ''' Starts with Int(5n/8) null characters for n symbols, then for each symbol shifts left 5 bits
    ''' and ORs the symbol's value into the last character; bits pushed past the first character are
    ''' lost. Decoding "0011" starts with two nulls and ends with 00 21 (hex), undoing the Base32Enc
    ''' example.
    ''' </summary>
    Function Base32Dec(ByVal StrIn As String) As String
        Dim x As Long
        Dim y As Byte
        Dim z As String
        Dim Base32Conv As String
        Dim InPutTmp As String
        Dim OutPutTmp As String
        Dim NibbleOut As Byte
        Dim Nibblecounter As Byte
        Dim Currbyte As Byte
        Dim CurrChar As String
        Dim Nibblecount As Long
        Dim InSizeBits As Long
        Dim InSizeBytes As Long

        Currbyte = 0
        Nibblecount = 31
        Nibblecounter = 0
        InPutTmp = StrIn
        InSizeBits = Len(StrIn) * 5
        InSizeBytes = CLng(Int(InSizeBits / 8))
        For x = 1 To InSizeBytes
            OutPutTmp = OutPutTmp + vbNullChar
        Next x
        For x = 1 To Len(StrIn)

            Base32Conv = Mid(InPutTmp, x, 1)
            ' Binary comparison makes the lookup case-sensitive, so only characters exactly as
            ' written in B32Map are found; InStr's 1-based position minus one is the digit value.
            y = CByte(InStr(1, B32Map, Base32Conv, CompareMethod.Binary))
            y = CByte(y - 1)

            OutPutTmp = ShiftStrLeft(OutPutTmp, 5)
            ' After the shift, the low 5 bits of the last character are zero, so ORing y fills
            ' exactly those bits.
            CurrChar = Mid(OutPutTmp, Len(OutPutTmp), 1)
            OutPutTmp = Left(OutPutTmp, Len(OutPutTmp) - 1)
            Currbyte = CByte(Asc(CurrChar))
            Currbyte = CByte(Currbyte Or y)
            CurrChar = Chr(Currbyte)
            OutPutTmp = OutPutTmp + CurrChar

        Next x

        Base32Dec = OutPutTmp
    End Function

    ''' <summary>
    ''' Reads the input two hex digits at a time and appends the character with that code, e.g.
    ''' "4A30" gives "J0". Val parses the "&amp;H" prefix as hexadecimal, and an odd final digit is
    ''' read alone.
    ''' </summary>
    Function HexStrToBinStr(ByVal StrIn As String) As String
        Dim x As Long
        Dim y As String
        Dim z As Long
        Dim ConvStr As String
        Dim OutStr As String
        OutStr = ""
        For x = 1 To Len(StrIn) Step 2
            y = Mid$(StrIn, x, 2)
            z = CLng(Val("&H" + y))
            ConvStr = Chr(z)
            OutStr = OutStr + ConvStr
        Next x

        HexStrToBinStr = OutStr
    End Function


    ''' <summary>
    ''' Writes each character's Asc code as uppercase hex, padding single digits with a leading
    ''' zero, so Chr(5) + "J" gives "054A".
    ''' </summary>
    Function BinStrToHexStr(ByVal StrIn As String) As String
        Dim x As Long
        Dim y As String
        Dim ConvStr As String
        Dim OutStr As String
        OutStr = ""
        For x = 1 To Len(StrIn)
            y = Mid$(StrIn, x, 1)
            ConvStr = Hex$(Asc((y)))
            If Len(ConvStr) = 1 Then ConvStr = "0" + ConvStr
            OutStr = OutStr + ConvStr
        Next x

        BinStrToHexStr = OutStr
    End Function

End Module
