Imports ADODB
''' <summary>
''' The state the forms share: the signed-in user and office, the working date and language, the
''' SQL filter pieces the report forms build and read, and the picks a dialog hands back to the
''' form that opened it.
''' </summary>
Module AllUser
    ' Signed-in user. MD_STUSER is the status ("Admin", "Visitor", ...); MDWrite, MDEdit and
    ' MDDelete are the rights on the list forms (0 = not allowed).
    Public MUserID As String = "", MUserName As String = "", MD_STUSER As String = "", Mpermiss As String = "", MD_SE As String = ""
    Public MDWrite As Integer, MDEdit As Integer, MDDelete As Integer
    Public MS_COMPANY As String = "", MS_SECTION As String = "", MS_ALL As String = ""
    Public COMPUTER_NM As String = ""

    ' Office of the user, and the office whose logo is loaded.
    Public Off_Id As String = "", Company As String = "", Com_pany As String = "", MD_PIC As String = ""

    ' Working date (text, "" = today), language (False = Lao, True = English; MDLanguage 0 = Lao)
    ' and the flags the forms set before opening one another.
    Public MWorkSetting As String = "", OPDate As String = ""
    Public Lang As Boolean, MDLanguage As Integer
    Public MDForMain As String = "", MDCurr As String = "", MDProCut As Integer
    Public EditActive As Boolean, Edit_Pro As Integer, Edit_Quotation As Integer, Apimage As Boolean, Staff_Add_New As Integer

    ' Database server settings, read by MDConnection.
    Public MDServerName As String = "", MDDatabaName As String = "", MDServerUser As String = "", MDServerPassword As String = ""

    ' SQL pieces (" and ... ") the report and list forms add to their queries; "" adds nothing.
    ' mformat is put into SELECT lists as an expression, so it must stay valid SQL.
    Public S_code As String = "", Open_code As String = "", Adj_code As String = ""
    Public Office_code As String = "", Office_com As String = "", Office_com2 As String = "", Office_Open As String = ""
    Public Shr_Donnor As String = "", Shr_Cat As String = "", shr_Department As String = "", shr_section As String = ""
    Public shr_cuntry As String = "", shr_cuntry2 As String = ""
    Public mformat As String = "0", Head_RPT As String = ""

    ' Picks a dialog or a list hands back to the form that opened it.
    Public AccCD As String = "", Accnm As String = "", AccId As String = "", AccName As String = ""
    Public Acc_Code As String = "", Acc_Code2 As String = "", Acc_NmL As String = "", Acc_NmE As String = ""
    Public SCT As String = "", SCT_ID As String = "", LOT As String = "", LOT_ID As String = ""
    Public MDOther As String = "", MD_OffID As String = "", MD_Remark As String = "", MD_ACCODE As String = "", MD_ACC_NameL As String = ""
    Public Cat_id As String = "", Cat_nm As String = "", Contract_id As String = "", KIDP As String = "", KNMP As String = ""
    Public MD_KID As String = "", MD_KH As String = "", MD_HOUNG As String = "", StaffID As String = "", StaffNm As String = ""
    Public SaleID As String = "", SaleID_PO As String = "", CustID As String = "", ChStockin As String = ""
    Public open_com_id As String = "", open_year As String = ""

    ' The voucher line being entered: amounts, currency and rate, and the grid cell (R, L as
    ' text; FgR, FgC as numbers).
    Public MD_AMTDR As Double, MD_AMTCR As Double, MD_AMTDR_LAK As Double, MD_AMTCR_LAK As Double, MD_Rate As Double
    Public MD_Curr As String = "", CurrNm As String = "", MD_FROM As String = ""
    Public R As String = "", L As String = "", FgR As Integer, FgC As Integer

    ' Account code pieces and the defaults of a new report item row (chk, List, List_id).
    Public ac_A As String = "", ac_B As String = "", chk As String = "", list As String = "", list_id As Integer

    ' Recordset the forms share.
    Public RSC As New Recordset
End Module
