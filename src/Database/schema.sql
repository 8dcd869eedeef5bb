-- DRAVOTRA database schema for PostgreSQL: every table and column the program's SQL names, in
-- schema dbo. The program writes both dbo.AP_Office and AP_Office, so dbo comes first on the
-- search path; the database should also carry it (ALTER DATABASE ... SET search_path = dbo, public).
-- Names are unquoted, so PostgreSQL folds them to lower case as SQL Server ignores their case.
CREATE SCHEMA IF NOT EXISTS dbo;
SET search_path = dbo, public;

CREATE TABLE ACC_CODE (
    Name_L varchar,
    Name_E varchar,
    AC_CODE varchar,
    H1_nm varchar,
    H1 varchar,
    AC_CODE2 varchar,
    Get_date timestamp,
    lst_usr varchar,
    pc_nm varchar,
    section varchar,
    section_ID varchar,
    loop varchar,
    loop_ID varchar,
    other varchar,
    Company varchar,
    AC_GrpL varchar,
    AC_GrpE varchar,
    Acc_Type varchar,
    Acc_TypeE varchar,
    office_id varchar,
    type varchar,
    type_id varchar,
    rem varchar,
    rem_id varchar,
    chk_id varchar,
    Remark varchar,
    H2 varchar,
    H3 varchar,
    H4 varchar,
    H2_nm varchar,
    H3_nm varchar
);

CREATE TABLE ACC_CODE2 (
    AC_CODE varchar,
    Name_L varchar,
    Name_E varchar,
    H1 varchar,
    H2 varchar,
    H3 varchar,
    H4 varchar,
    Get_date timestamp,
    lst_usr varchar,
    pc_nm varchar
);

CREATE TABLE Acc_payable (
    SF_id varchar,
    No varchar,
    SF_nm varchar,
    SF_nm_E varchar,
    grp varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE Acc_payable_Item (
    SF_id varchar,
    SF_Iten_id varchar,
    AC_code varchar,
    SF_Iten_nm varchar,
    chk varchar,
    List varchar,
    List_id integer,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar,
    kong integer,
    phk integer
);

CREATE TABLE Acc_payable_Item_item (
    SF_id varchar,
    AC_code varchar,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer
);

CREATE TABLE AP_ACC_Adjust (
    certify varchar,
    Book varchar,
    don_id varchar,
    Com_id varchar,
    Date_work timestamp,
    Hder_no varchar,
    Sig1 varchar,
    Sig2 varchar,
    Sig3 varchar,
    Sig4 varchar,
    Loacation varchar,
    Referno varchar,
    cheque_no varchar,
    descrip varchar,
    descripE varchar,
    amount numeric,
    Curr varchar,
    Rate numeric,
    net_amt numeric,
    net_USD numeric,
    Amount_Later varchar,
    AmountDr numeric,
    AmountCr numeric,
    TotalAmountDr numeric,
    TotalAmountCr numeric,
    office_id varchar,
    last_update timestamp,
    Create_user varchar,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE AP_ACC_adjust_Item (
    ac_code varchar,
    date_work timestamp,
    amt_dr numeric,
    amt_cr numeric,
    com_ID varchar,
    certify varchar,
    book varchar,
    cheque_no varchar,
    descrip varchar,
    descripe varchar,
    amount numeric,
    curr varchar,
    rate numeric,
    net_amt numeric,
    code_dr varchar,
    code_cr varchar,
    ac_name varchar,
    ac_namee varchar,
    ac_typee varchar,
    amount_dr numeric,
    amount_cr numeric,
    Activity_id varchar,
    cate_id varchar,
    Curr_i varchar,
    Rate_i numeric,
    amt_USD_dr numeric,
    amt_USD_cr numeric,
    certis integer,
    my_lock integer,
    company varchar,
    office_id varchar,
    Referno_Item varchar,
    last_update timestamp,
    Create_user varchar,
    last_user varchar,
    pc_nm varchar,
    don_id varchar,
    Referno varchar,
    Cat_ID varchar,
    Ac_Bok_type varchar
);

CREATE TABLE AP_Activity (
    Act_id varchar
);

CREATE TABLE AP_Airline_Bill (
    Bill_ID varchar,
    Cus_ID varchar,
    Date_Bill timestamp
);

CREATE TABLE AP_Airline_info (
    com_in varchar,
    com_name varchar,
    Sec varchar,
    com_st varchar,
    com_tel varchar,
    com_fax varchar,
    com_post varchar,
    Account_K varchar,
    Account_USD varchar,
    Na_Account_K varchar
);

CREATE TABLE AP_Airline_plaid (
    Bill_Plaid varchar,
    Date_plaid timestamp,
    Bill_ID varchar,
    Cus_ID varchar
);

CREATE TABLE AP_Airline_Rpt_Header (
    Header_name varchar,
    Bill_no varchar,
    Signatur_1 varchar,
    Signatur_2 varchar,
    Signatur_3 varchar,
    Signatur_4 varchar,
    Locate_Bill varchar
);

CREATE TABLE AP_Airline_Rpt_Owing (
    Bill_ID varchar,
    Date_Bill timestamp,
    Total_Price numeric,
    Total_Price_U numeric,
    Plaid_price numeric,
    Plaid_price_U numeric,
    No_plaid numeric,
    No_plaid_U numeric,
    Bill_Plaid varchar,
    Date_plaid timestamp,
    Cus_ID varchar,
    Cust_nmL varchar,
    Later varchar,
    Last_Unplaid numeric,
    Last_Unplaid_U numeric,
    Plaid_Num varchar
);

CREATE TABLE AP_Bank (
    Bank_id varchar,
    Bank_nm varchar
);

CREATE TABLE AP_Bank_Account (
    Account_nm varchar,
    Account_id varchar
);

CREATE TABLE AP_Budget (
    K_ID varchar,
    DT_Save timestamp,
    com_ID varchar,
    ac_code varchar,
    T2 numeric,
    DT_year1 timestamp,
    T3 numeric,
    T4 numeric,
    T5 numeric,
    T6 numeric,
    T7 numeric,
    T8 numeric,
    T9 numeric,
    T10 numeric,
    T11 numeric,
    T12 numeric,
    T1 numeric,
    amt numeric,
    Don_ID varchar,
    year1 varchar,
    Auto_no varchar,
    off_id varchar,
    Curr_i varchar,
    Rate_i numeric,
    percen numeric,
    Total numeric,
    Dift numeric,
    sum6_ton numeric,
    sum6_thay numeric,
    lst_updt timestamp,
    lst_usr varchar,
    Pc_nm varchar
);

CREATE TABLE AP_Category (
    Cat_id varchar,
    Price1 numeric,
    Cut_qty numeric
);

CREATE TABLE AP_Customers (
    Cust_id varchar
);

CREATE TABLE AP_CV (
    BVill_ID varchar,
    Add_Vill_ID varchar,
    E_ID varchar
);

CREATE TABLE AP_District (
    Dt_id varchar,
    Dt_nm varchar,
    PV_id varchar
);

CREATE TABLE AP_Donnor (
    Don_Sym varchar,
    Don_ID varchar,
    Don_nm_L varchar,
    Don_Nm_E varchar
);

CREATE TABLE AP_Donnor_Change_ID (
    don_id_Old varchar,
    don_id_New varchar,
    lst_updt timestamp,
    lst_usr varchar,
    PC_nm varchar
);

CREATE TABLE AP_Gen_Account (
    Bill_ID varchar,
    date_work timestamp,
    date_to timestamp,
    date_m varchar,
    Supp varchar,
    Stff varchar,
    EO varchar,
    RO varchar,
    PO varchar,
    RF varchar,
    Company varchar,
    certify varchar,
    section varchar
);

CREATE TABLE AP_Gen_Account_PayE (
    H_id varchar,
    certify varchar,
    date_work timestamp
);

CREATE TABLE AP_Gen_Account_PayS (
    H_id varchar,
    certify varchar,
    date_work timestamp
);

CREATE TABLE AP_Group_ACC_Change_ID (
    Grp_Ac_ID_Old varchar,
    Grp_Ac_ID_New varchar,
    lst_updt timestamp,
    lst_usr varchar,
    PC_nm varchar
);

CREATE TABLE AP_Group_Accc (
    Grp_Ac_ID varchar,
    Grp_Ac_nm varchar
);

CREATE TABLE AP_History (
    certify varchar,
    ActDate timestamp,
    Action varchar,
    Usr_id varchar,
    off_nm varchar,
    longin_to varchar,
    amt numeric DEFAULT 0,
    LastUser varchar,
    pcName varchar
);

CREATE TABLE AP_K (
    K_Nm varchar,
    K_id varchar,
    Depart_sub_id varchar,
    Acc_code varchar,
    st integer
);

CREATE TABLE AP_List_of_Category (
    cat_id varchar,
    cat_nm_L varchar,
    G_cat_id varchar
);

CREATE TABLE AP_List_of_component (
    com_Sym varchar,
    com_Nm_L varchar,
    com_Nm_E varchar,
    com_ID varchar
);

CREATE TABLE AP_Office (
    off_nm varchar,
    off_id varchar,
    ck integer,
    off_StrtL varchar,
    off_NoL varchar,
    off_VillageL varchar,
    Off_DistL varchar,
    Off_ProvL varchar,
    Tel varchar,
    Fax varchar,
    off_nmE varchar,
    off_StrtE varchar,
    com_logo bytea,
    off_NoE varchar,
    ISO_logo varchar,
    off_VillageE varchar,
    Off_DistE varchar,
    Off_ProvE varchar,
    Logo varchar,
    Logo_W varchar,
    Logo_H varchar,
    TIN varchar,
    Bnk1 varchar,
    Bnk2 varchar,
    Bnk3 varchar,
    Acc1 varchar,
    Acc2 varchar,
    Acc3 varchar,
    Signatur_1 varchar,
    Signatur_2 varchar,
    Signatur_3 varchar,
    Signatur_4 varchar,
    Signatur_5 varchar,
    Locate_Bill varchar,
    Signatur_E1 varchar,
    Signatur_E2 varchar,
    Signatur_E3 varchar,
    Signatur_E4 varchar,
    Signatur_E5 varchar,
    Locate_BillE varchar
);

CREATE TABLE AP_Payment (
    Stff_Id varchar,
    Account_id varchar,
    K_id varchar,
    Bill_ID varchar,
    Acc_cr varchar,
    Acc_dr varchar,
    Phue varchar,
    Unit_id varchar,
    ST integer,
    Referno varchar,
    Bill_Dt timestamp,
    Curr varchar,
    Rate numeric,
    Bill_Amt numeric,
    Bill_Amt_LAK numeric,
    Amount_Later varchar,
    Remark varchar,
    lst_updt timestamp,
    lst_usr varchar,
    pc_nm varchar
);

CREATE TABLE AP_Products (
    Pro_ID varchar,
    Cat_ID varchar,
    lst_updt timestamp
);

CREATE TABLE AP_Province (
    PV_ID varchar,
    PV_nm varchar
);

CREATE TABLE AP_Rate (
    Curr_Report varchar,
    Rate_Report numeric,
    LAK numeric,
    THB numeric,
    USD numeric,
    EUR numeric,
    THB_LAK numeric,
    USD_LAK numeric,
    EUR_LAK numeric,
    CNY_LAK numeric,
    VND_LAK numeric,
    SGD_LAK numeric,
    KRW_LAK numeric,
    CHF_LAK numeric,
    JPY_LAK numeric,
    EUR_THB numeric,
    USD_THB numeric,
    EUR_USD numeric,
    Curr varchar,
    status integer
);

CREATE TABLE AP_Rein (
    Stff_Id varchar,
    Account_id varchar,
    K_id varchar,
    Bill_ID varchar,
    Acc_cr varchar,
    Acc_dr varchar,
    Phue varchar,
    Unit_id varchar,
    ST integer,
    Referno varchar,
    Bill_Dt timestamp,
    Curr varchar,
    Rate numeric,
    Bill_Amt numeric,
    Bill_Amt_LAK numeric,
    Amount_Later varchar,
    Remark varchar,
    lst_updt timestamp,
    lst_usr varchar,
    pc_nm varchar
);

CREATE TABLE Ap_Section_Item (
    Menu_Nm varchar,
    ints integer,
    Usr_Id varchar
);

CREATE TABLE AP_Sections (
    Sec_nmL varchar,
    Sec_id varchar
);

CREATE TABLE AP_Staffs (
    Stff_Id varchar,
    Stff_nmL varchar
);

CREATE TABLE AP_Stock (
    ST_nm varchar,
    grp_id integer,
    ST_id varchar
);

CREATE TABLE AP_Stockin_Order (
    Supp_id varchar,
    Company varchar,
    In_no varchar,
    refer_no varchar,
    in_dt timestamp,
    PO_No varchar,
    item_cnt numeric,
    Bill_Amt numeric,
    doner varchar,
    receiver varchar,
    Used varchar
);

CREATE TABLE AP_Suppliers (
    Supp_nmL varchar,
    Supp_ID varchar,
    Company varchar,
    Chk1 integer
);

CREATE TABLE AP_Unit (
    U_name varchar,
    K_id varchar,
    Unit_id varchar
);

CREATE TABLE AP_Users (
    Usr_id varchar PRIMARY KEY,
    Usr_nm varchar,
    Usr_pwd varchar,
    Usr_status varchar,
    Permiss varchar,
    Off_id varchar,
    Depart_id varchar,
    Company varchar,
    Section varchar,
    Usr_write integer,
    Usr_edit integer,
    Usr_delete integer
);

CREATE TABLE AP_Village (
    Vl_nm varchar,
    Vl_ID varchar,
    Dt_id varchar
);

CREATE TABLE APListCurrency (
    TimeUpdate timestamp,
    Rate_LAK numeric
);

CREATE TABLE Bill_paid_SuppNEW (
    Supp_id varchar,
    Lft_no varchar,
    Lft_Dt timestamp,
    Curr varchar,
    Paid_All numeric
);

CREATE TABLE BLS (
    SF_id varchar,
    No varchar,
    SF_nm varchar,
    SF_nm_E varchar,
    grp varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE BLS_Item (
    SF_id varchar,
    SF_Iten_id varchar,
    AC_code varchar,
    SF_Iten_nm varchar,
    chk varchar,
    List varchar,
    List_id integer,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar,
    kong integer,
    phk integer
);

CREATE TABLE BLS_liability (
    SF_id varchar,
    No varchar,
    SF_nm varchar,
    SF_nm_E varchar,
    grp varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE BLS_liability_Item (
    SF_id varchar,
    Ac_code varchar,
    SF_Iten_id varchar,
    SF_Iten_nm varchar,
    chk varchar,
    List varchar,
    List_id integer,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar,
    kong integer,
    phk integer
);

CREATE TABLE books (
    bookid varchar,
    bookname varchar
);

CREATE TABLE business (
    SF_id varchar,
    SF_nm varchar,
    SF_nm_E varchar,
    grp varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE business_item (
    SF_id varchar,
    AC_code varchar,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer,
    SF_Iten_id varchar,
    SF_Iten_nm varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE Cash_flow (
    SF_id varchar,
    SF_nm varchar,
    SF_nm_E varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar,
    grp varchar
);

CREATE TABLE Cash_flow_aom (
    SF_id varchar,
    SF_nm varchar,
    SF_nm_E varchar,
    grp varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE Cash_flow_aom_item (
    SF_id varchar,
    AC_code varchar,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer,
    SF_Iten_id varchar,
    SF_Iten_nm varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE Cash_flow_item (
    SF_id varchar,
    AC_code varchar,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer,
    SF_Iten_id varchar,
    SF_Iten_nm varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE Curr (
    Curr varchar
);

CREATE TABLE CVM (
    Quantity numeric,
    Income numeric,
    Payment numeric,
    C1 numeric,
    C2 numeric,
    Elct numeric,
    V1_V2 numeric,
    VV numeric,
    CC numeric,
    Profit numeric,
    Interest numeric,
    SF_id varchar,
    SF_nm varchar,
    SF_nm_E varchar,
    Unit varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE CVM_Item (
    Total_amt numeric,
    Total_amt2 numeric,
    ac_code varchar,
    chk varchar,
    List_id integer,
    SF_id varchar,
    Rpt_id varchar,
    Rpt_id_row varchar,
    SF_Iten_id varchar,
    SF_Iten_nm varchar,
    List varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar,
    kong integer,
    phk integer
);

CREATE TABLE CVM_Item_sum (
    SF_id varchar,
    Rpt_id varchar,
    Rpt_id_row varchar,
    Total_amt numeric,
    Total_amt2 numeric
);

CREATE TABLE Declining (
    SF_id varchar,
    No varchar,
    SF_nm varchar,
    SF_nm_E varchar,
    grp varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE Declining_Item (
    SF_id varchar,
    SF_Iten_id varchar,
    AC_code varchar,
    SF_Iten_nm varchar,
    chk varchar,
    List varchar,
    List_id integer,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar,
    kong integer,
    phk integer
);

CREATE TABLE Declining_provision (
    SF_nm varchar,
    SF_id varchar,
    SF_nm_E varchar,
    grp varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE Declining_provision_Item (
    SF_Iten_id varchar,
    AC_code varchar,
    SF_Iten_nm varchar,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer,
    SF_id varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE Depart (
    Depart_nm varchar,
    Depart_id integer
);

CREATE TABLE Depart_sub (
    Depart_id varchar,
    Depart_sub_nm varchar,
    Depart_sub_ID varchar
);

CREATE TABLE Financ (
    SF_id varchar,
    No varchar,
    SF_nm varchar,
    SF_nm_E varchar,
    grp varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE Financ_Item (
    SF_id varchar,
    SF_Iten_id varchar,
    AC_code varchar,
    SF_Iten_nm varchar,
    chk varchar,
    List varchar,
    List_id integer,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar,
    kong integer,
    phk integer
);

CREATE TABLE Fixacc (
    SF_id varchar,
    SF_nm varchar,
    SF_nm_E varchar,
    grp varchar,
    no varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE Fixacc_Item (
    SF_id varchar,
    Ac_code varchar,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer,
    SF_Iten_id varchar,
    SF_Iten_nm varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE Fnc_Table1 (
    SF_id varchar,
    SF_nm varchar,
    SF_nm_E varchar,
    grp varchar,
    no varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE Fnc_Table1_Item (
    SF_id varchar,
    Ac_code varchar,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer,
    SF_Iten_id varchar,
    SF_Iten_nm varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE Fnc_Table1_Item_item (
    SF_id varchar,
    AC_code varchar,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer
);

CREATE TABLE Fnc_Table2 (
    SF_id varchar,
    No varchar,
    SF_nm varchar,
    SF_nm_E varchar,
    grp varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE Fnc_Table2_Item (
    SF_id varchar,
    SF_Iten_id varchar,
    AC_code varchar,
    SF_Iten_nm varchar,
    chk varchar,
    List varchar,
    List_id integer,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar,
    kong integer,
    phk integer
);

CREATE TABLE Fnc_Table2_Item_item (
    SF_id varchar,
    AC_code varchar,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer
);

CREATE TABLE Fnc_Table3 (
    SF_id varchar,
    SF_nm varchar,
    SF_nm_E varchar,
    grp varchar,
    no varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE Fnc_Table3_Item (
    SF_id varchar,
    Ac_code varchar,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer,
    SF_Iten_id varchar,
    SF_Iten_nm varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE Fnc_Table3_Item_item (
    SF_id varchar,
    AC_code varchar,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer
);

CREATE TABLE gen_jn_INE (
    certify varchar
);

CREATE TABLE gen_jn_OUTE (
    ac_code varchar,
    amt_dr numeric,
    amt_cr numeric,
    certify varchar
);

CREATE TABLE gen_jn_OUTS (
    ac_code varchar,
    amt_dr numeric,
    amt_cr numeric,
    certify varchar
);

CREATE TABLE Header (
    Header_name varchar,
    Bill_no varchar,
    Signatur_1 varchar,
    Signatur_2 varchar,
    Signatur_3 varchar,
    Signatur_4 varchar,
    Locate_Bill varchar,
    ID varchar,
    off_id varchar
);

CREATE TABLE In_come_by_Budget (
    SF_id varchar,
    SF_nm varchar,
    SF_nm_E varchar,
    grp varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE In_come_by_Budget_Item (
    SF_id varchar,
    SF_Iten_id varchar,
    AC_code varchar,
    SF_Iten_nm varchar,
    chk varchar,
    List varchar,
    List_id integer,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar,
    kong integer,
    phk integer,
    amt_plan_this_year numeric,
    amt_plan_year1 numeric,
    amt_plan_year2 numeric,
    amt_plan_year3 numeric
);

CREATE TABLE In_come_by_cat (
    SF_id varchar,
    SF_nm varchar,
    no varchar,
    SF_nm_E varchar,
    grp varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE In_come_by_cat_item (
    SF_id varchar,
    AC_code varchar,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer,
    SF_Iten_id varchar,
    SF_Iten_nm varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE In_come_by_Core_in (
    SF_id varchar,
    SF_nm varchar,
    SF_nm_E varchar,
    grp varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE In_come_by_Core_in_Item (
    SF_id varchar,
    SF_Iten_id varchar,
    AC_code varchar,
    SF_Iten_nm varchar,
    chk varchar,
    List varchar,
    List_id integer,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar,
    kong integer,
    phk integer,
    amt_plan_year1 numeric,
    amt_plan_year2 numeric,
    amt_plan_year3 numeric,
    amt_plan_this_year numeric
);

CREATE TABLE In_come_by_Core_out (
    SF_id varchar,
    SF_nm varchar,
    SF_nm_E varchar,
    grp varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE In_come_by_Core_out_Item (
    SF_id varchar,
    SF_Iten_id varchar,
    AC_code varchar,
    SF_Iten_nm varchar,
    chk varchar,
    List varchar,
    List_id integer,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar,
    kong integer,
    phk integer,
    amt_plan_year1 numeric,
    amt_plan_year2 numeric,
    amt_plan_year3 numeric,
    amt_plan_this_year numeric
);

CREATE TABLE In_come_by_detail (
    SF_id varchar,
    order_no varchar,
    SF_nm varchar,
    SF_nm_E varchar,
    grp varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE In_come_by_detail_Item (
    SF_id varchar,
    SF_Iten_id varchar,
    AC_code varchar,
    SF_Iten_nm varchar,
    chk varchar,
    List varchar,
    List_id integer,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar,
    kong integer,
    phk integer
);

CREATE TABLE KPI_Table (
    K_id varchar,
    K_nm varchar,
    k_nm_E varchar,
    Fromula varchar,
    Discip_L varchar,
    Discip_E varchar,
    grp varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar,
    amt numeric,
    amt_plan_this_year numeric,
    amt_plan_year1 numeric,
    amt_plan_year2 numeric,
    amt_plan_year3 numeric
);

CREATE TABLE KPI_Table_Item (
    K_id varchar,
    AC_code varchar,
    ac_nm varchar,
    chk varchar,
    List varchar,
    List_id integer,
    status varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar,
    kong integer,
    phk integer,
    amt numeric,
    amt_m3 numeric,
    amt_plan_this_year numeric,
    amt_plan_this_year_m3 numeric,
    amt_plan_year1 numeric,
    amt_plan_year1_m3 numeric,
    amt_plan_year2 numeric,
    amt_plan_year2_m3 numeric,
    amt_plan_year3 numeric,
    amt_plan_year3_m3 numeric
);

CREATE TABLE Monthly_installation (
    st integer,
    DT_Month timestamp,
    txtQty numeric,
    txtAmt numeric,
    txtpeang_out numeric
);

CREATE TABLE Monthly_water (
    st integer,
    DT_Month timestamp,
    Qty_lit numeric,
    Qty_Pay numeric,
    Amt_pay numeric,
    Qty_Pay_plan numeric,
    Qty_Waste numeric,
    com_id varchar,
    Qty_lit_plan numeric,
    Amt_lit_plan numeric,
    Amt_pay_plan numeric,
    Qty_Waste_plan numeric,
    percen_Waste_plan numeric,
    Amt_lit numeric,
    percen_Waste numeric,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE Notifications (
    certify varchar,
    from_date timestamp,
    to_date timestamp,
    Referno varchar,
    descrip varchar,
    last_update timestamp,
    Create_user varchar,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE Notifications_Item (
    off_id varchar,
    certify varchar
);

CREATE TABLE Opening (
    Bill_Auto varchar,
    com_ID varchar,
    acc_code varchar,
    date_work timestamp,
    Off_Id varchar,
    cat_id varchar,
    Don_ID varchar,
    acc_name varchar,
    Curr_i varchar,
    Rate_i numeric,
    amount_dr numeric,
    amount_cr numeric,
    amt_dr numeric,
    amt_cr numeric,
    amt_USD_dr numeric DEFAULT 0,
    amt_USD_cr numeric DEFAULT 0,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar,
    lck integer,
    Depart_sub_id varchar,
    Department varchar,
    Donnor varchar,
    my_lock integer
);

CREATE TABLE Opening_ED (
    Bill_Auto varchar,
    date_work timestamp,
    Off_Id varchar,
    com_ID varchar,
    cat_id varchar,
    Don_ID varchar,
    acc_code varchar,
    acc_name varchar,
    Curr_i varchar,
    Rate_i numeric,
    amount_dr numeric,
    amount_cr numeric,
    amt_dr numeric,
    amt_cr numeric,
    amt_USD_dr numeric,
    amt_USD_cr numeric,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar,
    last_update_Del timestamp,
    last_user_Del varchar,
    pc_nm_Del varchar,
    lck integer
);

CREATE TABLE Rpt_Account (
    Grp_All varchar,
    Grp_id varchar,
    Grp_nm varchar,
    Cat_id varchar,
    Cat_nm varchar,
    Acc_Code varchar,
    Amount numeric,
    Amount_Bj numeric,
    Pay_Amt numeric,
    Rem_Amt numeric,
    st integer
);

CREATE TABLE RPT_Bank_Book (
    Referno varchar,
    certify varchar,
    don_id varchar,
    Ac_code_N varchar,
    Ac_code varchar,
    Ac_code_dr_N varchar,
    Ac_code_cr_N varchar,
    ac_nm varchar,
    Ac_code_dr varchar,
    Ac_code_cr varchar,
    date_work timestamp
);

CREATE TABLE RPT_Bank_Book_Group ();

CREATE TABLE RPT_Bank_Book_insert ();

CREATE TABLE RPT_Barande (
    ac_code varchar,
    open_amt_dr numeric,
    open_amt_cr numeric,
    amt_dr numeric,
    amt_cr numeric,
    close_amt_dr numeric,
    close_amt_cr numeric,
    Com_id varchar,
    S_open_amt_dr numeric,
    S_open_amt_cr numeric,
    S_amt_dr numeric,
    S_amt_cr numeric,
    ac_name varchar
);

CREATE TABLE RPT_Barande2 (
    ac_code varchar,
    open_amt_dr numeric,
    open_amt_cr numeric,
    amt_dr numeric,
    amt_cr numeric,
    close_amt_dr numeric,
    close_amt_cr numeric,
    lck integer
);

CREATE TABLE RPT_Barande_1 (
    ac_code varchar,
    open_amt_dr numeric,
    open_amt_cr numeric,
    amt_dr numeric,
    amt_cr numeric,
    close_amt_dr numeric,
    close_amt_cr numeric,
    com_ID varchar
);

CREATE TABLE RPT_Barande_10Col (
    ac_code varchar,
    open_amt_dr numeric,
    open_amt_cr numeric,
    Pream_dr numeric,
    Pream_cr numeric,
    amt_dr numeric,
    amt_cr numeric,
    Ftot_dr numeric,
    Ftot_cr numeric,
    close_amt_dr numeric,
    close_amt_cr numeric,
    Com_id varchar
);

CREATE TABLE RPT_Barande_10Col1 (
    ac_code varchar,
    open_amt_dr numeric,
    open_amt_cr numeric,
    amt_dr numeric,
    amt_cr numeric,
    Pream_dr numeric,
    Pream_cr numeric,
    Ftot_dr numeric,
    Ftot_cr numeric,
    close_amt_dr numeric,
    close_amt_cr numeric,
    Com_id varchar
);

CREATE TABLE RPT_Barande_121_129 (
    ac_code varchar,
    open_amt_dr numeric,
    open_amt_cr numeric,
    amt_dr numeric,
    amt_cr numeric,
    close_amt_dr numeric,
    close_amt_cr numeric,
    lck integer
);

CREATE TABLE RPT_Barande_2 (
    ac_code varchar,
    open_amt_dr numeric,
    open_amt_cr numeric,
    amt_dr numeric,
    amt_cr numeric,
    close_amt_dr numeric,
    close_amt_cr numeric
);

CREATE TABLE RPT_Barande_S (
    ac_code varchar,
    open_amt_dr numeric,
    open_amt_cr numeric,
    amt_dr numeric,
    amt_cr numeric,
    close_amt_dr numeric,
    close_amt_cr numeric,
    lck integer,
    S_open_amt_dr numeric,
    S_open_amt_cr numeric,
    S_amt_dr numeric,
    S_amt_cr numeric
);

CREATE TABLE RPT_BLS (
    sf_nm_E varchar,
    sf_id varchar,
    sf_nm varchar,
    amt_fix numeric,
    grp varchar,
    No varchar,
    amt numeric,
    open_amt numeric,
    amt2 numeric,
    Total numeric,
    close_amt numeric
);

CREATE TABLE RPT_BLS_item (
    sf_nm varchar,
    sf_id varchar,
    amt_fix numeric,
    Total_amt numeric,
    Total_amt2 numeric,
    grp varchar,
    AC_code varchar,
    amt_dr numeric,
    amt_cr numeric,
    lck integer,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer
);

CREATE TABLE RPT_BLS_liability (
    sf_nm_E varchar,
    sf_id varchar,
    sf_nm varchar,
    no varchar,
    AC_code varchar,
    grp varchar,
    Total numeric,
    amt numeric,
    amt2 numeric,
    open_amt numeric,
    close_amt numeric
);

CREATE TABLE RPT_BLS_liability_item (
    sf_nm varchar,
    sf_id varchar,
    Total_amt numeric,
    Total_amt2 numeric,
    AC_code varchar,
    amt_dr numeric,
    amt_cr numeric,
    lck integer,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer
);

CREATE TABLE RPT_BLS_liability_sum (
    SF_id varchar,
    amt numeric,
    amt2 numeric,
    close_amt numeric,
    open_amt numeric,
    Total numeric,
    lck integer
);

CREATE TABLE RPT_Budget_Expence (
    ac_code varchar,
    Budget_ton numeric,
    Budget_thay numeric,
    open_ton numeric,
    open_thay numeric,
    Curr_ton numeric,
    Curr_thay numeric,
    Rem_amt numeric,
    ac_name varchar
);

CREATE TABLE RPT_business (
    SF_id varchar,
    SF_nm varchar,
    SF_nm_E varchar,
    grp varchar,
    amt numeric,
    open_amt numeric,
    Total numeric,
    amt2 numeric,
    close_amt numeric
);

CREATE TABLE RPT_business_item (
    SF_id varchar,
    AC_code varchar,
    lck integer,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer,
    Total_amt numeric,
    Total_amt2 numeric
);

CREATE TABLE RPT_business_sum (
    SF_id varchar,
    amt numeric,
    amt2 numeric,
    close_amt numeric,
    open_amt numeric,
    Total numeric,
    lck integer
);

CREATE TABLE RPT_Cash_flow (
    SF_id varchar,
    SF_nm varchar,
    amt numeric,
    amt2 numeric,
    close_amt numeric,
    sf_nm_E varchar,
    AC_code varchar,
    Total numeric,
    open_amt numeric,
    grp varchar
);

CREATE TABLE RPT_Cash_flow_aom (
    sf_nm_E varchar,
    sf_id varchar,
    sf_nm varchar,
    AC_code varchar,
    Total numeric,
    amt numeric,
    amt2 numeric,
    open_amt numeric,
    close_amt numeric,
    grp varchar
);

CREATE TABLE RPT_Cash_flow_aom_item (
    sf_nm varchar,
    sf_id varchar,
    AC_code varchar,
    amt_dr numeric,
    amt_cr numeric,
    Total_amt numeric,
    Total_amt2 numeric,
    lck integer,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer
);

CREATE TABLE RPT_Cash_flow_aom_sum (
    SF_id varchar,
    amt numeric,
    amt2 numeric,
    close_amt numeric,
    open_amt numeric,
    Total numeric,
    lck integer
);

CREATE TABLE RPT_Cash_flow_item (
    SF_id varchar,
    AC_code varchar,
    lck integer,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer,
    Total_amt numeric,
    Total_amt2 numeric,
    sf_nm varchar,
    amt_dr numeric,
    amt_cr numeric
);

CREATE TABLE RPT_Cash_flow_sum (
    SF_id varchar,
    amt numeric,
    amt2 numeric,
    close_amt numeric,
    open_amt numeric,
    Total numeric,
    lck integer
);

CREATE TABLE RPT_In_come_by_Budget (
    sf_nm varchar,
    sf_id varchar,
    SF_nm_E varchar,
    grp varchar,
    amt numeric,
    open_amt numeric,
    Total numeric,
    amt_plan_this_year numeric,
    amt_plan_year1 numeric,
    amt_plan_year2 numeric,
    amt_plan_year3 numeric,
    amt2 numeric,
    close_amt numeric
);

CREATE TABLE RPT_In_come_by_Budget_Cal (
    sf_id varchar,
    amt_plan_this_yea_1 numeric,
    amt_plan_year1_1 numeric,
    amt_plan_year2_1 numeric,
    amt_plan_year3_1 numeric,
    lck integer,
    amt_plan_this_yea_2 numeric,
    amt_plan_year1_2 numeric,
    amt_plan_year2_2 numeric,
    amt_plan_year3_2 numeric,
    amt_plan_this_year numeric,
    amt_plan_year1 numeric,
    amt_plan_year2 numeric,
    amt_plan_year3 numeric
);

CREATE TABLE RPT_In_come_by_Budget_item (
    sf_nm varchar,
    sf_id varchar,
    AC_code varchar,
    amt_dr numeric,
    amt_cr numeric,
    Total_amt numeric,
    Total_amt2 numeric,
    lck integer,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer,
    amt_plan_this_year numeric,
    amt_plan_year1 numeric,
    amt_plan_year2 numeric,
    amt_plan_year3 numeric
);

CREATE TABLE RPT_In_come_by_Budget_Item1 (
    K_id varchar,
    AC_code varchar,
    AC_nm varchar,
    amt_plan_this_year numeric,
    amt_plan_year1 numeric,
    amt_plan_year2 numeric,
    amt_plan_year3 numeric,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer,
    lck integer
);

CREATE TABLE RPT_In_come_by_Budget_Item_ac (
    ac_code varchar,
    amt1 numeric,
    lck integer,
    amt2 numeric,
    amt3 numeric,
    amt4 numeric,
    amt_dr numeric,
    amt_cr numeric,
    DR_CR numeric,
    CR_DR numeric
);

CREATE TABLE RPT_In_come_by_Budget_sum (
    SF_id varchar,
    amt numeric,
    amt2 numeric,
    close_amt numeric,
    open_amt numeric,
    Total numeric,
    lck integer
);

CREATE TABLE RPT_In_come_by_cat (
    SF_id varchar,
    SF_nm varchar,
    SF_nm_E varchar,
    grp varchar,
    no varchar,
    amt numeric,
    open_amt numeric,
    Total numeric,
    amt2 numeric,
    close_amt numeric,
    AC_code varchar
);

CREATE TABLE RPT_In_come_by_cat_item (
    SF_id varchar,
    AC_code varchar,
    lck integer,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer,
    Total_amt numeric,
    Total_amt2 numeric,
    sf_nm varchar,
    amt_dr numeric,
    amt_cr numeric
);

CREATE TABLE RPT_In_come_by_Core_in (
    SF_id varchar,
    SF_nm varchar,
    SF_nm_E varchar,
    grp varchar,
    amt numeric,
    open_amt numeric,
    Total numeric,
    amt_plan_this_year numeric,
    amt_plan_year1 numeric,
    amt_plan_year2 numeric,
    amt_plan_year3 numeric
);

CREATE TABLE RPT_In_come_by_Core_in_Cal (
    sf_id varchar,
    amt_plan_this_yea_1 numeric,
    amt_plan_year1_1 numeric,
    amt_plan_year2_1 numeric,
    amt_plan_year3_1 numeric,
    lck integer,
    amt_plan_this_yea_2 numeric,
    amt_plan_year1_2 numeric,
    amt_plan_year2_2 numeric,
    amt_plan_year3_2 numeric,
    amt_plan_this_year numeric,
    amt_plan_year1 numeric,
    amt_plan_year2 numeric,
    amt_plan_year3 numeric
);

CREATE TABLE RPT_In_come_by_Core_in_item (
    SF_id varchar,
    AC_code varchar,
    lck integer,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer,
    Total_amt numeric,
    Total_amt2 numeric,
    sf_nm varchar,
    amt_dr numeric,
    amt_cr numeric,
    amt_plan_this_year numeric,
    amt_plan_year1 numeric,
    amt_plan_year2 numeric,
    amt_plan_year3 numeric
);

CREATE TABLE RPT_In_come_by_Core_in_item1 (
    K_id varchar,
    AC_code varchar,
    AC_nm varchar,
    amt_plan_this_year numeric,
    amt_plan_year1 numeric,
    amt_plan_year2 numeric,
    amt_plan_year3 numeric,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer,
    lck integer
);

CREATE TABLE RPT_In_come_by_Core_in_Item_ac (
    ac_code varchar,
    amt1 numeric,
    lck integer,
    amt2 numeric,
    amt3 numeric,
    amt_dr numeric,
    amt_cr numeric,
    DR_CR numeric,
    CR_DR numeric,
    amt4 numeric
);

CREATE TABLE RPT_In_come_by_Core_out (
    SF_id varchar,
    SF_nm varchar,
    SF_nm_E varchar,
    grp varchar,
    amt numeric,
    open_amt numeric,
    Total numeric,
    amt_plan_this_year numeric,
    amt_plan_year1 numeric,
    amt_plan_year2 numeric,
    amt_plan_year3 numeric
);

CREATE TABLE RPT_In_come_by_Core_out_Cal (
    sf_id varchar,
    amt_plan_this_yea_1 numeric,
    amt_plan_year1_1 numeric,
    amt_plan_year2_1 numeric,
    amt_plan_year3_1 numeric,
    lck integer,
    amt_plan_this_yea_2 numeric,
    amt_plan_year1_2 numeric,
    amt_plan_year2_2 numeric,
    amt_plan_year3_2 numeric,
    amt_plan_this_year numeric,
    amt_plan_year1 numeric,
    amt_plan_year2 numeric,
    amt_plan_year3 numeric
);

CREATE TABLE RPT_In_come_by_Core_out_item (
    SF_id varchar,
    AC_code varchar,
    lck integer,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer,
    Total_amt numeric,
    Total_amt2 numeric,
    amt_plan_this_year numeric,
    amt_plan_year1 numeric,
    amt_plan_year2 numeric,
    amt_plan_year3 numeric,
    sf_nm varchar,
    amt_dr numeric,
    amt_cr numeric
);

CREATE TABLE RPT_In_come_by_Core_out_item1 (
    K_id varchar,
    AC_code varchar,
    AC_nm varchar,
    amt_plan_this_year numeric,
    amt_plan_year1 numeric,
    amt_plan_year2 numeric,
    amt_plan_year3 numeric,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer,
    lck integer
);

CREATE TABLE RPT_In_come_by_Core_out_Item_ac (
    ac_code varchar,
    amt1 numeric,
    lck integer,
    amt2 numeric,
    amt3 numeric,
    amt_dr numeric,
    amt_cr numeric,
    DR_CR numeric,
    CR_DR numeric,
    amt4 numeric
);

CREATE TABLE RPT_In_come_by_detail (
    order_no varchar,
    SF_id varchar,
    SF_nm varchar,
    SF_nm_E varchar,
    Grp varchar,
    Total numeric,
    amt numeric,
    amt2 numeric,
    open_amt numeric,
    close_amt numeric,
    AC_code varchar
);

CREATE TABLE RPT_In_come_by_detail_Cal (
    sf_id varchar,
    amt1 numeric,
    open_amt1 numeric,
    lck integer,
    amt2 numeric,
    open_amt2 numeric,
    amt numeric,
    open_amt numeric,
    Total numeric
);

CREATE TABLE RPT_In_come_by_detail_Grp (
    sf_id varchar,
    Total numeric,
    amt numeric,
    open_amt numeric,
    amt2 numeric,
    lck integer,
    amt_plan_this_year numeric,
    amt_plan_year1 numeric,
    amt_plan_year2 numeric,
    amt_plan_year3 numeric
);

CREATE TABLE RPT_In_come_by_detail_item (
    ac_nm varchar,
    AC_CODE varchar,
    grp_id varchar,
    Total_amt_Dr numeric,
    Total_amt numeric,
    Total_amt_cr numeric,
    Total_amt2_Dr numeric,
    Total_amt2 numeric,
    Total_amt2_cr numeric,
    grp_nm varchar,
    SF_id varchar,
    lck integer,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer,
    Total numeric,
    sf_nm varchar
);

CREATE TABLE RPT_In_come_by_detail_sum (
    SF_id varchar,
    amt numeric,
    amt2 numeric,
    close_amt numeric,
    open_amt numeric,
    Total numeric,
    lck integer
);

CREATE TABLE RPT_KPI_Table_item1 (
    K_id varchar,
    AC_code varchar,
    AC_nm varchar,
    amt numeric,
    amt_m3 numeric,
    amt_plan_this_year numeric,
    amt_plan_this_year_m3 numeric,
    amt_plan_year1 numeric,
    amt_plan_year1_m3 numeric,
    amt_plan_year2 numeric,
    amt_plan_year2_m3 numeric,
    amt_plan_year3 numeric,
    amt_plan_year3_m3 numeric,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar,
    office_id varchar,
    lck integer
);

CREATE TABLE RPT_KPI_Table_item_ac (
    ac_code varchar,
    amt_dr numeric,
    amt_cr numeric,
    lck integer,
    DR_CR numeric,
    CR_DR numeric,
    amt1_dr numeric,
    amt1_cr numeric,
    amt1_DR_CR numeric,
    amt1_CR_DR numeric,
    amt1 numeric,
    amt2 numeric,
    amt3 numeric,
    amt4 numeric
);

CREATE TABLE RPT_KPI_Table_WT (
    K_id varchar,
    QTY numeric,
    QTY1 numeric,
    QTY2 numeric,
    QTY3 numeric,
    QTY4 numeric,
    lck integer
);

CREATE TABLE RPT_Ledgers (
    Referno varchar,
    certify varchar,
    Cat_id varchar,
    don_id varchar,
    Ac_code_N varchar,
    Ac_code varchar,
    Create_user varchar,
    last_user varchar,
    ac_nm varchar,
    descrip varchar,
    Date_work timestamp,
    ac_code_Dr varchar,
    ac_code_Cr varchar,
    nm_Dr varchar,
    nm_Cr varchar,
    amt_dr numeric,
    amt_cr numeric,
    opening numeric,
    rem numeric,
    cnt integer GENERATED BY DEFAULT AS IDENTITY,
    lck integer,
    last_update timestamp,
    pc_nm varchar,
    cmt_mat integer,
    Acc_code varchar,
    Acc_nm varchar
);

CREATE TABLE RPT_Ledgers_2 (
    Date_work timestamp,
    certify varchar,
    descrip varchar,
    Ac_code varchar,
    Ac_nm varchar,
    ac_code_dr varchar,
    ac_code_cr varchar,
    amt_dr numeric,
    amt_cr numeric,
    opening numeric,
    rem numeric,
    Referno varchar,
    Ac_code_N varchar,
    nm_Dr varchar,
    nm_Cr varchar,
    lck integer,
    Cat_id varchar,
    don_id varchar,
    last_update timestamp,
    Create_user varchar,
    last_user varchar,
    pc_nm varchar,
    cmt_mat integer
);

CREATE TABLE RPT_Ledgers_Group (
    ac_code varchar,
    opening numeric
);

CREATE TABLE RPT_Ledgers_insert (
    Ac_code varchar,
    opening numeric
);

CREATE TABLE RPT_Ledgers_Rem (
    Ac_Code varchar,
    cnt_Mat integer,
    rem numeric
);

CREATE TABLE RPT_OPEN_SUPP (
    Supp_id varchar,
    Bill_no varchar,
    Bill_Dt timestamp,
    Curr varchar,
    Bill_AMT_LAK numeric,
    Bill_AMT_THB numeric,
    Bill_AMT_USD numeric,
    Bill_Plaid varchar,
    Dt_Plaid timestamp,
    PAY_AMT_LAK numeric,
    PAY_AMT_THB numeric,
    PAY_AMT_USD numeric
);

CREATE TABLE Rpt_Pay (
    Grp_id varchar,
    Cat_id varchar,
    Ac_Code varchar,
    Amt numeric,
    st integer
);

CREATE TABLE RPT_water_Install (
    amt numeric,
    sf_id varchar,
    amt2 numeric,
    Qty_install numeric,
    SF_nm varchar,
    SF_nm_E varchar,
    Unit varchar,
    grp varchar,
    open_amt numeric,
    Total numeric,
    Amt_install numeric,
    AVG_install numeric,
    Pay_amt numeric,
    Pay_AVG numeric
);

CREATE TABLE RPT_water_Install_AVG (
    Amt_install numeric,
    Qty_install numeric,
    AVG_install numeric,
    Pay_amt numeric,
    Pay_AVG numeric
);

CREATE TABLE RPT_water_Install_item (
    AC_code varchar,
    amt_dr numeric,
    amt_cr numeric,
    Total_amt numeric,
    SF_id varchar,
    lck integer,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer,
    Total_amt2 numeric
);

CREATE TABLE RPT_water_volume (
    amt numeric,
    sf_id varchar,
    amt2 numeric,
    Produce_Sales numeric,
    SF_nm varchar,
    SF_nm_E varchar,
    Unit varchar,
    grp varchar,
    open_amt numeric,
    Total numeric,
    Amt_Sales numeric,
    AVG_Sales numeric,
    Amt_Produce numeric,
    AVG_Produce numeric
);

CREATE TABLE RPT_water_volume_AVG (
    Amt_Sales numeric,
    Produce_Sales numeric,
    AVG_Sales numeric,
    Amt_Produce numeric,
    AVG_Produce numeric
);

CREATE TABLE RPT_water_volume_item (
    AC_code varchar,
    amt_dr numeric,
    amt_cr numeric,
    Total_amt numeric,
    SF_id varchar,
    lck integer,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer,
    Total_amt2 numeric
);

CREATE TABLE Stock_in (
    Supp_id varchar,
    Bill_no varchar,
    Bill_Dt timestamp,
    Curr varchar,
    Bill_Amt numeric
);

CREATE TABLE TblImage (
    FileAddress varchar,
    FileNmae varchar,
    BackID varchar
);

CREATE TABLE tmp_CloseAcct (
    amt_dr numeric,
    amt_cr numeric,
    curr varchar,
    ac_code varchar,
    rate numeric,
    amount_dr numeric,
    amount_cr numeric,
    ac_name varchar,
    ac_namee varchar,
    ac_type varchar,
    ac_typee varchar
);

CREATE TABLE tmp_TrialBlDaily (
    ac_code varchar,
    open_amt_dr numeric,
    open_amt_cr numeric,
    amt_dr numeric,
    amt_cr numeric,
    lck integer
);

CREATE TABLE water_Install (
    SF_id varchar,
    SF_nm varchar,
    SF_nm_E varchar,
    Unit varchar,
    grp varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE water_Install_item (
    SF_id varchar,
    AC_code varchar,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer,
    SF_Iten_id varchar,
    SF_Iten_nm varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE water_volume (
    SF_id varchar,
    SF_nm varchar,
    SF_nm_E varchar,
    Unit varchar,
    grp varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

CREATE TABLE water_volume_item (
    SF_id varchar,
    AC_code varchar,
    chk varchar,
    kong integer,
    phk integer,
    List varchar,
    List_id integer,
    SF_Iten_id varchar,
    SF_Iten_nm varchar,
    office_id varchar,
    last_update timestamp,
    last_user varchar,
    pc_nm varchar
);

-- Journal vouchers: header, lines, lines archived on delete, line items, signatories per office.
CREATE TABLE dbo.AP_ACC_Gen (
    certify varchar(50), don_id varchar(20), Com_id varchar(20), Hder_no varchar(255),
    Sig1 varchar(255), Sig2 varchar(255), Sig3 varchar(255), Sig4 varchar(255), Loacation varchar(255),
    Referno varchar(100), cheque_no varchar(100), date_work timestamp, Book varchar(20),
    descrip varchar(1000), descripE varchar(1000), amount numeric(20,2) DEFAULT 0, Curr varchar(10),
    Rate numeric(20,4) DEFAULT 0, net_amt numeric(20,2) DEFAULT 0, net_USD numeric(20,2) DEFAULT 0,
    Amount_Later varchar(1000), AmountDr numeric(20,2) DEFAULT 0, AmountCr numeric(20,2) DEFAULT 0,
    TotalAmountDr numeric(20,2) DEFAULT 0, TotalAmountCr numeric(20,2) DEFAULT 0, office_id varchar(20),
    last_update timestamp, Create_user varchar(100), last_user varchar(100), pc_nm varchar(100));
CREATE TABLE dbo.gen_jn (
    cnt serial, date_work timestamp, book varchar(20), certify varchar(50), Referno varchar(100),
    cheque_no varchar(100), descrip varchar(1000), descripe varchar(1000), amount numeric(20,2) DEFAULT 0,
    curr varchar(10), rate numeric(20,4) DEFAULT 0, net_amt numeric(20,2) DEFAULT 0, code_dr varchar(50),
    code_cr varchar(50), ac_code varchar(50), ac_name varchar(255), pay_amount numeric(20,2) DEFAULT 0,
    pay_rem varchar(255), Activity_id varchar(50), Cat_ID varchar(50), Curr_i varchar(10),
    Rate_i numeric(20,4) DEFAULT 0, ac_namee varchar(255), ac_typee varchar(50),
    amount_dr numeric(20,2) DEFAULT 0, amount_cr numeric(20,2) DEFAULT 0, amt_dr numeric(20,2) DEFAULT 0,
    amt_cr numeric(20,2) DEFAULT 0, amt_USD_dr numeric(20,2) DEFAULT 0, amt_USD_cr numeric(20,2) DEFAULT 0,
    certis integer DEFAULT 0, my_lock integer DEFAULT 0, rec_lock integer DEFAULT 0, last_update timestamp,
    Create_user varchar(100), last_user varchar(100), pc_nm varchar(100), descflag integer DEFAULT 0,
    Cat_Nm varchar(255), company varchar(100), comp_name varchar(255), direct varchar(50),
    bank_no varchar(100), don_id varchar(20), Com_id varchar(20), cate_id varchar(50),
    Ac_Bok_type varchar(50), status_pay varchar(50), office_id varchar(20), Referno_Item varchar(100),
    AC_CODE2 varchar(50), Depart_sub_id varchar, Department varchar, Donnor varchar, office_sub varchar);
CREATE TABLE dbo.gen_jn_ED (LIKE dbo.gen_jn, last_update_Del timestamp,
    last_user_Del varchar(100), pc_nm_Del varchar(100));
ALTER TABLE dbo.gen_jn_ED ALTER COLUMN cnt DROP NOT NULL;
CREATE TABLE dbo.AP_ACC_Gen_Item (
    date_work timestamp, don_id varchar(20), Com_id varchar(20), book varchar(20), certify varchar(50),
    cheque_no varchar(100), descrip varchar(1000), descripe varchar(1000), amount numeric(20,2) DEFAULT 0,
    curr varchar(10), rate numeric(20,4) DEFAULT 0, net_amt numeric(20,2) DEFAULT 0, code_dr varchar(50),
    code_cr varchar(50), ac_code varchar(50), ac_name varchar(255), amount_dr numeric(20,2) DEFAULT 0,
    amount_cr numeric(20,2) DEFAULT 0, Activity_id varchar(50), cate_id varchar(50), Curr_i varchar(10),
    Rate_i numeric(20,4) DEFAULT 0, amt_dr numeric(20,2) DEFAULT 0, amt_cr numeric(20,2) DEFAULT 0,
    amt_USD_dr numeric(20,2) DEFAULT 0, amt_USD_cr numeric(20,2) DEFAULT 0, certis integer DEFAULT 0,
    my_lock integer DEFAULT 0, office_id varchar(20), Referno_Item varchar(100), last_update timestamp,
    Create_user varchar(100), last_user varchar(100), pc_nm varchar(100));
CREATE TABLE dbo.gen_sig (
    off_id varchar(20), Hder_no varchar(255), Sig1 varchar(255), Sig2 varchar(255), Sig3 varchar(255),
    Sig4 varchar(255), Loacation varchar(255), last_update timestamp, Create_user varchar(100),
    last_user varchar(100), pc_nm varchar(100));

-- The rows the program needs before anyone can sign in: the office, a department for the
-- sign-in list (it leaves out department 00), the administrator (password admin) with the staff
-- row that receipts and payments join on the signed-in user's id, and the current exchange rates
-- that MDRateSetting.RateSetting reads (the row with status 1).
INSERT INTO AP_Office (off_id, off_nm, off_nmE) VALUES ('01', 'ສຳນັກງານໃຫຍ່', 'Head office');
INSERT INTO Depart (Depart_id, Depart_nm) VALUES (1, 'ພະແນກບັນຊີ');
INSERT INTO AP_Users (Usr_id, Usr_nm, Usr_pwd, Usr_status, Permiss, Off_id, Depart_id, Company, Section, Usr_write, Usr_edit, Usr_delete)
    VALUES ('admin', 'ຜູ້ບໍລິຫານລະບົບ', 'admin', 'Admin', 'ຜູ້ບໍລິຫານລະບົບ', '01', '1', '00', '', 1, 1, 1);
INSERT INTO AP_Staffs (Stff_Id, Stff_nmL) VALUES ('admin', 'ຜູ້ບໍລິຫານລະບົບ');
INSERT INTO AP_Rate (Curr_Report, Rate_Report, LAK, THB, USD, EUR, THB_LAK, USD_LAK, EUR_LAK, CNY_LAK, VND_LAK, SGD_LAK,
                     KRW_LAK, CHF_LAK, JPY_LAK, EUR_THB, USD_THB, EUR_USD, Curr, status)
    VALUES ('LAK', 1, 1, 1, 1, 1, 600, 21000, 23000, 2900, 0.85, 16000, 15, 24000, 140, 38, 35, 1.1, 'LAK', 1);
-- The one row the water reports update for their averages (their code never inserts it).
INSERT INTO RPT_water_Install_AVG DEFAULT VALUES;
INSERT INTO RPT_water_volume_AVG DEFAULT VALUES;
-- The background picture row that the picture item of the main window updates (it inserts none).
INSERT INTO TblImage (BackID) VALUES ('00001');
