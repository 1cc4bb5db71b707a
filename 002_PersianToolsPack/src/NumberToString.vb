''' <summary>
'''   Convert Number to String
''' </summary>
Public Class NumberToString
    Private Const va As String = " و "

    Private Shared Yekan() As String = {"صفر", "يك", "دو", "سه", "چهار", "پنج", "شش", "هفت", _
                                        "هشت", "نه", "ده", "يازده", "دوازده", "سيزده", "چهارده", _
                                        "پانزده", "شانزده", "هفده", "هيجده", "نوزده"}
    ''' <summary>
    ''' Indexed by the tens digit; index 1 serves only an exact ten, since 11 to 19 come from Yekan.
    ''' </summary>
    Private Shared Dahgan() As String = {"", "ده", "بيست", "سي", "چهل", "پنجاه", "شصت", "هفتاد", _
                                         "هشتاد", "نود", ""}
    Private Shared Sadgan() As String = {"", "يكصد", "دويست", "سيصد", "چهارصد", "پانصد", "ششصد", _
                                         "هفتصد", "هشتصد", "نُه‌صد"}
    Private Shared ScaleWords() As String = {"", " هزار", " ميليون", " ميليارد", " تريليون", " تريليارد"}

    Private Shared Function DtoS(ByVal lDigit As Long) As String
        If lDigit = 0 Then Return Yekan(0)
        Dim sResult As String
        Dim iSegment As Short
        Dim sSegment(5), sSegmentResult, sSelectedDigit As String
        Dim iSeg0, iSeg1, iSeg2 As Byte
        sResult = ""
        sSelectedDigit = lDigit.ToString
        Try
            ' Left-padding to a multiple of three lets each Substring below take a full
            ' three-digit group; 12345 becomes 012345.
            Do While sSelectedDigit.Length Mod 3 <> 0
                sSelectedDigit = "0" & sSelectedDigit
            Loop
            ' Groups are cut from the right, so for 012345 group 0 is 345 and group 1 is 012.
            For iSegment = 3 To sSelectedDigit.Length Step 3
                ' Index 0 holds the units group, and the index also selects its word in ScaleWords.
                sSegment((iSegment / 3) - 1) = sSelectedDigit.Substring(sSelectedDigit.Length - iSegment, 3)
            Next
            ' Walking from the highest group down writes the largest scale first; groups equal to
            ' zero are skipped, so 1000 produces no words for its 000 group.
            For iSegment = 5 To 0 Step -1
                If Val(((sSegment(iSegment) <> 0))) = 0 Then GoTo ContinueReturn
                sSegmentResult = ""
                iSeg0 = Val(sSegment(iSegment).Substring(2, 1))
                iSeg1 = Val(sSegment(iSegment).Substring(1, 1))
                iSeg2 = Val(sSegment(iSegment).Substring(0, 1))
                ' The joining word goes before every group after the first one written.
                If sResult <> "" Then sResult += va

                ' The joining word follows the hundreds only when tens or units remain, so 105
                ' gives hundreds, joiner, five.
                If iSeg2 > 0 And (iSeg1 > 0 Or iSeg0 > 0) Then  '1xy
                    sSegmentResult &= Sadgan(iSeg2) & va
                Else  '1xy
                    sSegmentResult &= Sadgan(iSeg2)
                End If

                ' A tens digit of 1 with a nonzero unit picks one of the teen words at Yekan index
                ' 11 to 19.
                If iSeg1 = 1 And iSeg0 > 0 Then
                    sSegmentResult &= Yekan(iSeg1 * 10 + iSeg0)
                End If

                If iSeg1 > 1 And iSeg0 > 0 Then
                    sSegmentResult &= Dahgan(iSeg1) & va & Yekan(iSeg0)
                End If

                ' Exact tens, including 10, come from Dahgan alone.
                If iSeg1 >= 1 And iSeg0 = 0 Then
                    sSegmentResult = sSegmentResult & Dahgan(iSeg1)
                End If

                If iSeg1 = 0 And iSeg0 > 0 Then
                    sSegmentResult = sSegmentResult & Yekan(iSeg0)
                End If

                sResult &= sSegmentResult & ScaleWords(iSegment)
ContinueReturn:
            Next
            Return sResult
        Catch ex As Exception
            ' Any exception raised while building the words is turned into this fixed message.
            Return "Err. number is so Big!!!"
        End Try

    End Function
    ''' <summary>
    ''' Spells the number through DtoS, appending the rial word when Currency is True.
    ''' </summary>
    Public Shared Function DigitSpelling(ByVal lDigit As Long, Optional ByVal Currency As Boolean = False)
        If Currency = True Then
            Return (DtoS(lDigit) & " ريال")
        Else
            Return DtoS(lDigit)
        End If
    End Function
End Class
