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
    AC_CODE2 varchar(50));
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
