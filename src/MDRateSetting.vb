' Loads currency exchange rates from the database into public module variables that the rest of
' the program reads directly. RateSetting fills the main rates and the report currency from
' AP_Rate rows whose status is 1. RateSetting1 fills the dated USD-to-LAK rate from the most
' recently updated APListCurrency row. Neither routine resets values first, so when a query
' returns no rows the variables keep their previous values.
Imports ADODB
Module MDRateSetting
    Public MDJPY As Double
    Public MDLAK As Double
    Public MDTHB As Double
    Public MDUSD As Double
    Public MDEUR As Double
    Public MDUSD_LAK As Double
    Public MDTHB_LAK As Double
    Public MDEUR_LAK As Double
    Public MDEUR_THB As Double
    Public MDUSD_THB As Double
    Public MDEUR_USD As Double
    Public MDCNY_LAK As Double
    Public MDVND_LAK As Double
    Public MDSGD_LAK As Double
    Public MDKRW_LAK As Double
    Public MDCHF_LAK As Double
    Public MDJPY_LAK As Double
    Public MDJPY_THB As Double
    Public MDJPY_USA As Double
    ''' <summary>
    ''' Of the variables ending in 1, only MDUSD_LAK1 is set within this module.
    ''' </summary>
    Public MDJPY1 As Double
    Public MDLAK1 As Double
    Public MDTHB1 As Double
    Public MDUSD1 As Double
    Public MDEUR1 As Double
    Public MDUSD_LAK1 As Double
    Public MDTHB_LAK1 As Double
    Public MDEUR_LAK1 As Double
    Public MDEUR_THB1 As Double
    Public MDUSD_THB1 As Double
    Public MDEUR_USD1 As Double
    Public MDRate_Curr As String
    Public CURR_REPORT As String
    Public RATE_REPORT As Double
    Public StrDate As Date
    Sub RateSetting()
        Dim rs As New Recordset
        Dim rsTmp As Recordset
        ' rsTmp refers to the same Recordset object as rs, so reading through rsTmp sees what
        ' LoadRs put into rs.
        rsTmp = rs
        MDConnection.LoadRs("select Curr_Report,Rate_Report,LAK,THB,USD,EUR,THB_LAK,USD_LAK,EUR_LAK,CNY_LAK,VND_LAK,SGD_LAK,  KRW_LAK,CHF_LAK, JPY_LAK,EUR_THB,USD_THB,EUR_USD,Curr  from AP_Rate WHERE status=1", rs)
        With rsTmp
            ' Only the current record is read, even if more than one row has status 1.
            If rsTmp.RecordCount > 0 Then
                CURR_REPORT = Trim(.Fields("Curr_Report").Value.ToString())
                RATE_REPORT = CDbl(Trim(.Fields("Rate_Report").Value))
                ' Trim returns a String, which is converted implicitly to Double, so non-numeric
                ' text in a field makes the assignment throw.
                MDLAK = Trim(.Fields("LAK").Value)
                MDTHB = Trim(.Fields("THB").Value)
                MDUSD = Trim(.Fields("USD").Value)
                MDEUR = Trim(.Fields("EUR").Value)
                MDTHB_LAK = Trim(.Fields("THB_LAK").Value)
                MDUSD_LAK = Trim(.Fields("USD_LAK").Value)
                MDEUR_LAK = Trim(.Fields("EUR_LAK").Value)
                MDCNY_LAK = Trim(.Fields("CNY_LAK").Value)
                MDVND_LAK = Trim(.Fields("VND_LAK").Value)
                MDSGD_LAK = Trim(.Fields("SGD_LAK").Value)
                MDKRW_LAK = Trim(.Fields("KRW_LAK").Value)
                MDCHF_LAK = Trim(.Fields("CHF_LAK").Value)
                MDJPY_LAK = Trim(.Fields("JPY_LAK").Value)
                MDEUR_THB = Trim(.Fields("EUR_THB").Value)
                MDUSD_THB = Trim(.Fields("USD_THB").Value)
                MDEUR_USD = Trim(.Fields("EUR_USD").Value)
                MDRate_Curr = Trim(.Fields("Curr").Value)
            End If
        End With
    End Sub
    Sub RateSetting1()
        Dim rs As New Recordset
        Dim rsTmp As Recordset
        rsTmp = rs
        ' Sorting by TimeUpdate descending puts the newest entry first, and only its values are
        ' kept.
        MDConnection.LoadRs("select * from APListCurrency ORDER BY TimeUpdate DESC ", rs)
        With rsTmp
            If rsTmp.RecordCount > 0 Then
                StrDate = Trim(.Fields("TimeUpdate").Value)
                MDUSD_LAK1 = Trim(.Fields("Rate_LAK").Value)
                .MoveNext()
            Else

            End If
        End With
    End Sub
End Module
