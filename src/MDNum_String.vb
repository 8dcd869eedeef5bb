''' <summary>
''' Amounts written out in Lao words, for the "amount in letters" box of the vouchers. The forms
''' add the currency name themselves; curr is put after the words (the forms leave it empty).
''' </summary>
Module MDNum_String
    Public curr As String = ""

    Private ReadOnly Digit() As String = {"ສູນ", "ໜຶ່ງ", "ສອງ", "ສາມ", "ສີ່", "ຫ້າ", "ຫົກ", "ເຈັດ", "ແປດ", "ເກົ້າ"}
    Private ReadOnly Place() As String = {"", "ສິບ", "ຮ້ອຍ", "ພັນ", "ໝື່ນ", "ແສນ"}

    ''' <summary>"1250.50" gives "ໜຶ່ງພັນສອງຮ້ອຍຫ້າສິບ ຈຸດ ຫ້າສິບ"; the cents are left out when zero.</summary>
    Function CMoney(ByVal amount As String) As String
        Dim value As Decimal = Math.Round(Math.Abs(CDec(amount)), 2)
        Dim whole As Decimal = Decimal.Truncate(value)
        Dim cents As Integer = CInt((value - whole) * 100)
        Dim words As String = If(whole = 0, Digit(0), Spell(whole))
        If cents > 0 Then words = words & " ຈຸດ " & Spell(cents)
        Return words & curr
    End Function

    ' Groups of six digits, joined by "ລ້ານ" (million).
    Private Function Spell(ByVal n As Decimal) As String
        If n >= 1000000D Then Return Spell(Decimal.Truncate(n / 1000000D)) & "ລ້ານ" & Spell(n Mod 1000000D)
        Dim s As String = "", text As String = CStr(CInt(n))
        For i As Integer = 0 To text.Length - 1
            Dim d As Integer = AscW(text(i)) - 48, p As Integer = text.Length - 1 - i
            If d = 0 Then Continue For
            If p = 1 And d = 1 Then
                s &= Place(1)
            ElseIf p = 1 And d = 2 Then
                s &= "ຊາວ"
            ElseIf p = 0 And d = 1 And text.Length > 1 Then
                s &= "ເອັດ"
            Else
                s &= Digit(d) & Place(p)
            End If
        Next
        Return s
    End Function
End Module
