''' <summary>
''' A form that turns typed hex digits into bytes, computes their Modbus CRC-16 and shows both the
''' CRC and the message with the CRC appended. The calculate handler trims the input and strips
''' spaces with TogliSpazi. It then checks for an even count of hex digits and packs each digit pair
''' into one character of a buffer string. CalcCRC16 runs over that buffer, and its 16-bit result is
''' split, zero-padded and emitted low byte first. CalcCRC16_in_byte runs the same shift-and-XOR
''' loop directly over a slice of a byte array.
''' </summary>
Public Class frmMB_Calc_CRC
    ''' <summary>
    ''' Reflected form of the CRC-16 polynomial 8005. It is XORed in after each right shift that
    ''' drops a 1 bit.
    ''' </summary>
    Const CRCCONST = &HA001

    Private Sub btExit_Click(sender As Object, e As EventArgs) Handles btExit.Click
        ' Hide keeps the form instance alive, so the text boxes still hold their last values if
        ' the form is shown again.
        Me.Hide()
    End Sub

    Private Sub btCalcCRC_Click(sender As Object, e As EventArgs) Handles btCalcCRC.Click
        Dim strModbus As String
        Dim strCleanModbus As String

        strModbus = txtModbus.Text.Trim
        If strModbus.Length < 1 Then : MsgBox("Impostare un messaggio valido !") : Exit Sub : End If
        strCleanModbus = TogliSpazi(strModbus)

        txtCrcCalculated.Text = String.Empty
        txtCompleteMessage.Text = String.Empty
        '                   ---> tolgo gli spazi
        Dim strCleanMessage As String = String.Empty
        '                   .....scorro la stringa 2 caratteri alla volta
        '                   ..... esadecimali
        '                   ..... AGGIUNGO AL MESSAGGIO PULITO
        '                   ..... prendo le 2 cifre esadecimali e le valorizzo nella un byte del messaggio cleanMessage
        Dim strKar As String
        Dim intI, iTot As Integer
        Dim strHex1, strHex2, strVal As String
        Dim intVal As Integer
        iTot = strCleanModbus.Length
        '                               ################### GESTIONE ERRORE - stringa senza valori
        If iTot <= 0 Then
            MsgBox("Impostare prima il messaggio MODBUS !")
            Exit Sub
        End If
        '                               ################## Ogni byte viene rappresentato da 2 cifre esadecimali
        If (iTot / 2) <> Int(iTot / 2) Then
            MsgBox("Impostare un numero di caratteri pari (ogni byte viene rappresentato da 2 caratteri).")
            Exit Sub
        End If
        Dim iI As Integer = 0
        Dim salva As String = String.Empty
        ' Characters are validated one at a time, so a bad digit midway aborts after the output
        ' boxes were already cleared.
        For intI = 0 To iTot - 1
            strKar = strCleanModbus.Substring(intI, 1).ToUpper
            If (strKar >= "0" And strKar <= "9") Or (strKar >= "A" And strKar <= "F") Then
                '                               #### accumulo il messaggio "strCleanMessage"
                strCleanMessage += strKar
                '                               #### listaggio il messaggio - accumulo i byte
                If iI = 0 Then
                    '           PRIMA matta
                    strHex1 = "&h" & strKar
                    ' The "&h" prefix makes Val parse one hex digit. The first digit of a pair is
                    ' the high nibble, hence the factor 16.
                    intVal = Val(strHex1) * 16
                    iI = 1
                Else
                    '           SECONDA matta
                    strHex1 = "&h" & strKar
                    intVal = intVal + Val(strHex1)
                    ' For "1F" this gives 1*16 + 15 = 31, and Chr(31) is appended; CalcCRC16 reads
                    ' it back with Asc.
                    salva = salva & Chr(intVal)
                    iI = 0
                End If
            Else
                MsgBox("deve essere una stringa ESADECIMALE !")
                Exit Sub
            End If
        Next intI
        '               C A L C O L O
        Dim intCalcCRC As Integer = CalcCRC16(salva)
        ' Despite the names, totlsb holds the high byte and totmsb the low byte. For CRC 840A this
        ' gives 84 and 0A.
        Dim totlsb As Integer = CInt(Fix(intCalcCRC / 256))
        Dim totmsb As Integer = intCalcCRC Mod 256
        strVal = Hex(totlsb)
        strHex2 = Hex(totmsb)
        ' Hex drops leading zeros, so a value such as A is padded to "0A" to keep two digits per
        ' byte.
        If strVal.Length = 0 Then : strVal = "00" : ElseIf strVal.Length = 1 Then : strVal = "0" & strVal : End If
        If strHex2.Length = 0 Then : strHex2 = "00" : ElseIf strHex2.Length = 1 Then : strHex2 = "0" & strHex2 : End If
        '               R I S U L T A T O   -  inverto lsb e msb
        Dim strEqual As String = strHex2 & strVal
        txtCrcCalculated.Text = strEqual
        strCleanMessage += strEqual
        txtCompleteMessage.Text = strCleanMessage
    End Sub


    ''' <summary>
    ''' Starts from FFFF. Each character code is XORed into the register, followed by eight shift
    ''' steps, and the masking keeps the result within 16 bits.
    ''' </summary>
    Private Function CalcCRC16(ByVal strBuffer As String) As Integer

        Dim intResult As UInteger
        Dim i As Byte
        Dim byt As Byte
        Dim intChar As UInteger
        intResult = &HFFFF

        i = 1
        While i <= strBuffer.Length
            intChar = Asc(strBuffer.Substring(i - 1, 1))
            intResult = intResult Xor intChar
            intResult = intResult And &HFFFF

            byt = 0
            While byt < 8
                Dim flag As Byte = intResult And &H1
                ' Integer division by 2 is a one-bit right shift; flag has kept the bit that falls
                ' out.
                intResult = intResult \ 2
                byt += 1
                If (flag = 1) Then
                    intResult = (intResult Xor CRCCONST) And &HFFFF
                End If
            End While
            i += 1
        End While

        Return intResult


    End Function


    ''' <summary>
    ''' Covers bytes iSpiaz through iSpiaz + iMsgLen - 3, leaving the slice's final two bytes out of
    ''' the CRC. For iMsgLen 8, six bytes are processed; for iMsgLen of 2 or less, FFFF is returned
    ''' unchanged.
    ''' </summary>
    Private Function CalcCRC16_in_byte(ByVal BufByte() As Byte, ByVal iSpiaz As Integer, ByVal iMsgLen As Integer) As Integer


        Dim intResult As UInteger
        Dim i As Byte
        Dim byt As Byte
        Dim intChar As UInteger
        intResult = &HFFFF
        i = 1

        If iMsgLen > 2 Then
            While i < iMsgLen - 1
                intChar = BufByte(iSpiaz + i - 1)
                intResult = intResult Xor intChar
                intResult = intResult And &HFFFF

                byt = 0
                While byt < 8
                    Dim flag As Byte = intResult And &H1
                    intResult = intResult \ 2
                    byt += 1
                    If (flag = 1) Then
                        intResult = (intResult Xor CRCCONST) And &HFFFF
                    End If
                End While
                i += 1
            End While
        End If

        Return intResult


    End Function

    Private Sub txtModbus_TextChanged(sender As Object, e As EventArgs) Handles txtModbus.TextChanged

    End Sub

    '                               T O G L I    GLI    S P A Z I
    Function TogliSpazi(ByVal strOrig As String) As String
        Dim intI As Integer
        Dim strRet, strCar As String
        strRet = String.Empty
        If strOrig.Length > 0 Then
            ' Only the plain space character is removed; tabs stay and then fail the hex check.
            ' Empty input returns an empty string.
            For intI = 0 To strOrig.Length - 1
                strCar = strOrig.Substring(intI, 1)
                If strCar <> " " Then : strRet += strCar : End If
            Next intI
        End If
        Return strRet
    End Function

End Class
