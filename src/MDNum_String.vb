''' <summary>
''' Amounts written out in Lao words, for the "amount in words" boxes of the voucher, payment and
''' receipt forms: CMoney("1250.50") gives "ໜຶ່ງພັນສອງຮ້ອຍຫ້າສິບຈຸດຫ້າ". The forms add the
''' currency word (ກີບ, ບາດ, ໂດລາ) after it themselves.
''' </summary>
Module MDNum_String
    ''' <summary>Word put after the amount by CMoney; the forms that add their own set it to "".</summary>
    Public curr As String = ""

    Private ReadOnly Digit() As String = {"ສູນ", "ໜຶ່ງ", "ສອງ", "ສາມ", "ສີ່", "ຫ້າ", "ຫົກ", "ເຈັດ", "ແປດ", "ເກົ້າ"}
    Private ReadOnly Place() As String = {"", "ສິບ", "ຮ້ອຍ", "ພັນ", "ໝື່ນ", "ແສນ"}

    ''' <summary>
    ''' The amount (text such as "1250.50", as Format(x, "##0.00") gives it) in words: the whole
    ''' part, then ຈຸດ and the decimal digits one by one when they are not zero, then curr.
    ''' </summary>
    Function CMoney(ByVal amount As String) As String
        Dim value As Decimal = Math.Abs(CDec(amount))
        Dim whole As Decimal = Decimal.Truncate(value)
        Dim s As String = Words(whole)
        Dim cents As String = Format(value - whole, "0.00").Substring(2).TrimEnd("0"c)
        If cents <> "" Then
            s &= "ຈຸດ"
            For Each c As Char In cents
                s &= Digit(AscW(c) - AscW("0"c))
            Next
        End If
        Return s & curr
    End Function

    ' Whole number in words; each million starts the places again: 2,500,000 is ສອງລ້ານຫ້າແສນ.
    Private Function Words(ByVal n As Decimal) As String
        If n = 0 Then Return Digit(0)
        Dim s As String = ""
        If n >= 1000000D Then s = Words(Decimal.Truncate(n / 1000000D)) & "ລ້ານ"
        Dim rest As Long = CLng(n - Decimal.Truncate(n / 1000000D) * 1000000D)
        Dim text As String = CStr(rest)
        For i As Integer = 0 To text.Length - 1
            Dim d As Integer = AscW(text(i)) - AscW("0"c)
            Dim p As Integer = text.Length - 1 - i
            If d = 0 Then Continue For
            If p = 1 AndAlso d = 1 Then
                s &= Place(1)                      ' 10 is ສິບ
            ElseIf p = 1 AndAlso d = 2 Then
                s &= "ຊາວ"                         ' 20 is ຊາວ
            ElseIf p = 0 AndAlso d = 1 AndAlso text.Length > 1 AndAlso text(i - 1) <> "0"c Then
                s &= "ເອັດ"                        ' 11, 21, ... end in ເອັດ
            Else
                s &= Digit(d) & Place(p)
            End If
        Next
        Return s
    End Function
End Module
