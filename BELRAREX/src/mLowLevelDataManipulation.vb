Module mLowLevelDataManipulation

    Public Function fnConvert2UShortsInto1Uint(ByVal LoWord As UInt16, ByVal HiWord As UInt16) As UInt32
        ' Both words are widened to UInt32 before shifting, because a 16-bit shift by 16 is masked
        ' to a shift of 0 and the high word would be lost.
        Dim LoUint As UInt32 = LoWord
        Dim HiUint As UInt32 = HiWord

        ' For example, LoWord 0x1234 and HiWord 0xABCD give 0xABCD1234.
        fnConvert2UShortsInto1Uint = (LoUint Or (HiUint << 16))
    End Function

    Public Function fnConvert1UIntToAUShortArray(ByVal UintToConvert As UInt32) As UInt16()
        Dim ResultArry(1) As UInt16

        ResultArry(0) = &HFFFFUL And UintToConvert
        ' Index 0 holds the low word, which matches the argument order of
        ' fnConvert2UShortsInto1Uint.
        ResultArry(1) = &HFFFFUL And (UintToConvert >> 16)

        fnConvert1UIntToAUShortArray = ResultArry
    End Function

    Public Function fnConvertUshortToShort(ByVal UShortToConvert As UInt16) As Short
        Dim b() As Byte

        b = System.BitConverter.GetBytes(UShortToConvert)
        ' The bit pattern is kept, so 0xFFFF gives -1.
        fnConvertUshortToShort = System.BitConverter.ToInt16(b, 0) 'Little Endian Byte Order
    End Function

    Public Function fnConvertUintegerTointeger(ByVal UIntegerToConvert As UInt32) As Integer
        Dim b() As Byte
        b = System.BitConverter.GetBytes(UIntegerToConvert)
        fnConvertUintegerTointeger = System.BitConverter.ToInt32(b, 0) 'Little Endian Byte Order
    End Function

    Public Function fnConvert16bitUnsignedToSigned(ByVal UInt16ToConvert As UInt16) As Int16
        'THIS FUNCTION CAN BE USED TO CONVERT FROM A ModBus REGISTER VALUE TO A SIGNED ENGINEERING UNIT 
        'AND SHOULD NOT BE USED ON A SIGNED FLOATING POINT VALUE RECIEVED FROM A CONTROLLER USING A "Mode-4 READ"

        If UInt16ToConvert <= &H7FFFS Then
            fnConvert16bitUnsignedToSigned = UInt16ToConvert
        Else
            ' Subtracting 65536 gives the two's-complement value, so 0xFFFF gives -1 and 0x8000
            ' gives -32768.
            fnConvert16bitUnsignedToSigned = UInt16ToConvert - &H10000
        End If

    End Function

    Public Function fnConvert16bitSignedToUnsigned(ByVal Int16ToConvert As Int16) As UInt16
        'THIS FUNCTION CAN BE USED TO CONVERT FROM A SIGNED ENGINEERING UNIT TO A MODBUS REGISTER VALUE
        'AND SHOULD NOT BE USED TO CONVERT A SIGNED ENGINEERING UNIT SUCH AS A FLOATING POINT VALUE TO AN UNSIGNED INTEGER

        If Int16ToConvert < 0S Then
            ' Adding 65536 makes -1 become 65535.
            fnConvert16bitSignedToUnsigned = Int16ToConvert + &H10000
        Else
            fnConvert16bitSignedToUnsigned = Int16ToConvert
        End If

    End Function

    Public Function RealRound(ByVal dVal As Decimal, ByVal NumberOfDecimalPlacesToRoundTo As Integer) As Decimal

        ' Adding half of the last kept digit away from zero and then truncating rounds halves away
        ' from zero. For example, 2.345 to 2 places gives 2.35, and -2.345 gives -2.35.
        Dim dRounding As Decimal = Math.Pow(0.1, NumberOfDecimalPlacesToRoundTo) * 0.5

        If dVal < 0 Then
            dRounding *= -1
        End If

        ' CInt overflows once the place count exceeds 9, because 10^10 is above the Integer range,
        ' so the places must stay between 0 and 9.
        Dim n As Integer = CInt(Math.Pow(10, NumberOfDecimalPlacesToRoundTo))

        RealRound = Math.Truncate((dVal + dRounding) * n) / n

    End Function

    Public Function RealRound(ByVal doubleVal As Double, ByVal NumberOfDecimalPlacesToRoundTo As Integer) As Decimal

        ' A NaN, an infinity or an out-of-range Double throws OverflowException here.
        Dim dVal As Decimal = doubleVal

        Dim dRounding As Decimal = Math.Pow(0.1, NumberOfDecimalPlacesToRoundTo) * 0.5

        If dVal < 0 Then
            dRounding *= -1
        End If

        Dim n As Integer = CInt(Math.Pow(10, NumberOfDecimalPlacesToRoundTo))

        RealRound = Math.Truncate((dVal + dRounding) * n) / n

    End Function

    Public Function fnConvertByteArrayToUShortArray_BigEndian(ByVal ArrayOfBytes() As Byte) As UInt16()
        'NOTE THIS FUNCTION IS THE MOST LIKELY COMMON BYTE ORDER

        If (ArrayOfBytes.Length Mod 2 = 0) Or (ArrayOfBytes.Length Mod 2 = 0) Then
            'OK TO CONVERT

        Else
            If RAndDModeEnabled = True Then MessageBox.Show("the array of bytes which we are trying to convert to an array of shorts is of an odd length, so it can not be converted!" & vbNewLine & vbNewLine & "Reffer to the ArrayConvert_ByteToShort function within MGlobals.", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Callers must check for Nothing, because the message box appears only when
            ' RAndDModeEnabled is set.
            Return Nothing
        End If
        ' An empty input gives an empty result.
        Dim tempArray(ArrayOfBytes.Length / 2 - 1) As UInt16
        For i As Integer = 0 To tempArray.Length - 1
            ' The even-index byte becomes the low byte, so the bytes 0x34, 0x12 give 0x1234.
            tempArray(i) = ArrayOfBytes(2 * i) + ArrayOfBytes((2 * i) + 1) * 256
        Next i
        fnConvertByteArrayToUShortArray_BigEndian = tempArray

    End Function

    Public Function fnConvertByteArrayToUShortArray_LittleEndian(ByVal ArrayOfBytes() As Byte) As UInt16()
        'NOTE THIS FUNCTION IS THE MOST LIKELY NON-COMMON BYTE ORDER

        If (ArrayOfBytes.Length Mod 2 = 0) Or (ArrayOfBytes.Length Mod 2 = 0) Then
            'OK TO CONVERT

        Else
            If RAndDModeEnabled = True Then MessageBox.Show("the array of bytes which we are trying to convert to an array of shorts is of an odd length, so it can not be converted!" & vbNewLine & vbNewLine & "Reffer to the ArrayConvert_ByteToShort function within MGlobals.", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return Nothing
        End If
        Dim tempArray(ArrayOfBytes.Length / 2 - 1) As UInt16
        For i As Integer = 0 To tempArray.Length - 1
            ' The odd-index byte becomes the low byte, so the bytes 0x12, 0x34 give 0x1234.
            tempArray(i) = ArrayOfBytes((2 * i) + 1) + ArrayOfBytes((2 * i)) * 256
        Next i
        fnConvertByteArrayToUShortArray_LittleEndian = tempArray
    End Function

    Public Function fnConvertShortArrayToByteArray(ByVal ArrayOfShorts() As UInt16) As Byte()
        Dim tempArray((ArrayOfShorts.Length * 2) - 1) As Byte
        For i As Integer = 0 To ArrayOfShorts.Length - 1
            'THIS CODE ASSUMES THAT THE BYTE ARRAY IS 'LITTLE-ENDIAN' ("LEAST-SIGNIFICANT-BYTE",this is teh way Windows stores data internally)
            tempArray(2 * i) = ArrayOfShorts(i) And &HFF
            ' Writing the low byte first reverses fnConvertByteArrayToUShortArray_BigEndian, so
            ' 0x1234 becomes 0x34, 0x12.
            tempArray((2 * i) + 1) = (ArrayOfShorts(i) And &HFF00) >> 8
        Next i
        fnConvertShortArrayToByteArray = tempArray
    End Function

    Public Function fnCompareByteArray(ByVal ByteArray1() As Byte, ByVal ByteArray2() As Byte) As Boolean
        'IF EITHER OF THE BYTE ARRAYS CONTAINS NO DATA OR
        'IF THE BYTE ARRAYS HAVE DIFFERENT LENGTHS THEN RETURN FALSE
        If (ByteArray1 Is Nothing) Or (ByteArray2 Is Nothing) Then Return False
        ' Equal lengths mean the loop checks every element.
        If ByteArray1.Length <> ByteArray2.Length Then Return False

        'LOOP THROUGH THE MIN LENGTH OF THE TWO ARRAYS THAT ARE BEING COMPARED
        For i As Double = 0 To Math.Min(ByteArray1.Length, ByteArray2.Length) - 1

            'TO THE BYTE ARRAYS DO NOT CONTAIN THE SAME DATA RETURN FALSE
            If ByteArray1(i) <> ByteArray2(i) Then Return False
        Next i

        'IF PROGRAM FLOW GETS HERE THEN THE TWO BYTE ARRAYS
        'ARE IDENTICLE
        Return True

    End Function

    Public Function fnCompareUShortArray(ByVal UShort1() As UInt16, ByVal UShort2() As UInt16, ByVal CompareLength As Boolean) As Boolean
        'IF EITHER OF THE SHORT ARRAYS CONTAINS NO DATA OR
        'IF THE SHORT ARRAYS HAVE DIFFERENT LENGTHS THEN RETURN FALSE
        If (UShort1 Is Nothing) Or (UShort2 Is Nothing) Then Return False
        ' When CompareLength is False only the shared prefix is compared, so [1,2] matches [1,2,3]
        ' and an empty array matches any non-Nothing array.
        If CompareLength = True Then
            If (UShort1.Length <> UShort2.Length) Then Return False
        End If

        'LOOP THROUGH THE MIN LENGTH OF THE TWO ARRAYS THAT ARE BEING COMPARED
        For i As Integer = 0 To Math.Min(UShort1.Length, UShort2.Length) - 1

            'THE THE SHORT ARRAYS DO NOT CONTAIN THE SAME DATA RETURN FALSE
            If UShort1(i) <> UShort2(i) Then Return False
        Next i

        'IF PROGRAM FLOW GETS HERE THEN THE TWO SHORT ARRAYS
        'ARE IDENTICAL (OR AT LEAST THE LENGTH OF THE TWO ARRAYS 
        'THAT IS BEING COMPARED ARE IDENTICAL)
        Return True

    End Function

End Module
