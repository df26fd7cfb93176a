-- SelvaVan schema: database [RHotel_db] (a branch database: the one My.Settings.XDatabase names).
-- Written from the columns SelvaVan's SQL names (and the ones its code reads by name);
-- plain T-SQL for SQL Server or the SQL Server stand-in in stubs/SqlServer.
CREATE DATABASE RHotel_db;
GO
USE RHotel_db;
GO

CREATE TABLE h_receipts (
    r_id INT IDENTITY(1,1) PRIMARY KEY,
    amount_received DECIMAL(18,4) NULL,
    apartment_id INT NULL,
    atype_id INT NULL,
    b_arrivaldate DATETIME NULL,
    b_id INT NULL,
    b_no NVARCHAR(255) NULL,
    b_period NVARCHAR(255) NULL,
    b_periodtype NVARCHAR(255) NULL,
    b_uploaded INT NULL,
    bank_name NVARCHAR(255) NULL,
    base64 NVARCHAR(MAX) NULL,
    before_tax DECIMAL(18,4) NULL,
    bs_id INT NULL,
    building_no NVARCHAR(255) NULL,
    ch_id_bank NVARCHAR(255) NULL,
    ch_rcpt NVARCHAR(255) NULL,
    checked INT NULL,
    checked1 INT NULL,
    cheque_no NVARCHAR(255) NULL,
    city_id INT NULL,
    city_name NVARCHAR(255) NULL,
    comments NVARCHAR(MAX) NULL,
    contamt DECIMAL(18,4) NULL,
    empaddress NVARCHAR(255) NULL,
    empid NVARCHAR(255) NULL,
    empmail NVARCHAR(255) NULL,
    empname NVARCHAR(255) NULL,
    empnumber NVARCHAR(255) NULL,
    emprole NVARCHAR(255) NULL,
    floor_id INT NULL,
    h_receiptscanceldate NVARCHAR(50) NULL,
    hex NVARCHAR(MAX) NULL,
    issentzatca INT NULL,
    lodgingtaxamount DECIMAL(18,4) NULL,
    lodgingtaxrate DECIMAL(18,4) NULL,
    min_date DATETIME NULL,
    postal_code NVARCHAR(255) NULL,
    purpose NVARCHAR(255) NULL,
    qrimage VARBINARY(MAX) NULL,
    rcpt_taxincluded INT NULL,
    reason NVARCHAR(MAX) NULL,
    receipt_date DATETIME NULL,
    receipt_fromdate DATETIME NULL,
    receipt_hdate DATETIME NULL,
    receipt_mode NVARCHAR(50) NULL,
    receipt_no NVARCHAR(255) NULL,
    receipt_non NVARCHAR(255) NULL,
    receipt_smssent INT NULL,
    receipt_time NVARCHAR(50) NULL,
    receipt_todate DATETIME NULL,
    receipt_type NVARCHAR(50) NULL,
    received_from NVARCHAR(255) NULL,
    receivedfrom_id INT NULL,
    rectype_zatca INT NULL,
    street_name NVARCHAR(255) NULL,
    total_received DECIMAL(18,4) NULL,
    trans_type NVARCHAR(50) NULL,
    transaction_no NVARCHAR(255) NULL,
    u_datetime DATETIME NULL,
    u_id INT NULL,
    u_name NVARCHAR(255) NULL,
    ue_datetime DATETIME NULL,
    ue_id INT NULL,
    ue_name NVARCHAR(255) NULL,
    username NVARCHAR(255) NULL,
    vat_amount DECIMAL(18,4) NULL,
    vat_number NVARCHAR(255) NULL,
    vat_rate DECIMAL(18,4) NULL,
    vatenabled INT NULL,
    wh_id INT NULL
);
GO

CREATE TABLE h_bookings (
    b_id INT IDENTITY(1,1) PRIMARY KEY,
    amountpaid DECIMAL(18,4) NULL,
    apartmentid INT NULL,
    b_calcbalance DECIMAL(18,4) NULL,
    b_date DATE NULL,
    b_datetime DATETIME NULL,
    b_datetime2 DATETIME NULL DEFAULT GETDATE(),
    b_key INT NULL,
    b_no NVARCHAR(255) NULL,
    b_non NVARCHAR(255) NULL,
    b_uploaded INT NULL,
    balanceamount DECIMAL(18,4) NULL,
    bdusername NVARCHAR(255) NULL,
    bookingcanceldate DATETIME NULL,
    bookingclosed INT NULL DEFAULT 0,
    bs_id INT NULL,
    building_no NVARCHAR(255) NULL,
    calendar NVARCHAR(50) NULL,
    ch_name_company NVARCHAR(255) NULL,
    ch_no NVARCHAR(255) NULL,
    checked1 INT NULL,
    checkoutdate DATETIME NULL,
    checkoutdatetime DATETIME NULL,
    checkoutdatetime2 DATETIME NULL,
    city_name NVARCHAR(255) NULL,
    comments NVARCHAR(MAX) NULL,
    company_id INT NULL,
    customer_id INT NULL,
    date_rebook DATETIME NULL,
    datetime_e DATETIME NULL,
    days DECIMAL(18,4) NULL,
    dependants INT NULL,
    description NVARCHAR(MAX) NULL,
    discount DECIMAL(18,4) NULL,
    discount_r_amt DECIMAL(18,4) NULL,
    discountdate DATETIME NULL,
    discountreason NVARCHAR(255) NULL,
    dt_id INT NULL,
    floor_id INT NULL,
    fromdate DATETIME NULL,
    fromtime NVARCHAR(50) NULL,
    gfromdate DATETIME NULL,
    gtodate DATETIME NULL,
    hb_checkoutposted INT NULL,
    hdate NVARCHAR(50) NULL,
    hfromdate NVARCHAR(50) NULL,
    hours INT NULL,
    htodate NVARCHAR(50) NULL,
    id INT NULL,
    isclosedbooking INT NULL,
    ispeakprice INT NULL,
    lastmessage NVARCHAR(MAX) NULL,
    lodgingtaxamount DECIMAL(18,4) NULL,
    lodgingtaxrate DECIMAL(18,4) NULL,
    months INT NULL,
    netamount DECIMAL(18,4) NULL,
    normalprice DECIMAL(18,4) NULL,
    ntmp_correlationid NVARCHAR(255) NULL,
    ntmp_posted INT NULL DEFAULT 1,
    ntmp_trnid NVARCHAR(255) NULL,
    peakdays INT NULL,
    peakprice DECIMAL(18,4) NULL,
    postal_code NVARCHAR(255) NULL,
    rental NVARCHAR(50) NULL,
    rental_n AS rental,
    rentalamount DECIMAL(18,4) NULL,
    s1 NVARCHAR(MAX) NULL,
    s2 NVARCHAR(MAX) NULL,
    s3 NVARCHAR(MAX) NULL,
    s4 NVARCHAR(MAX) NULL,
    s5 NVARCHAR(MAX) NULL,
    s6 NVARCHAR(MAX) NULL,
    shin NVARCHAR(255) NULL,
    shinoutid NVARCHAR(255) NULL,
    shout NVARCHAR(255) NULL,
    street_name NVARCHAR(255) NULL,
    taxincluded INT NULL,
    todate DATETIME NULL,
    total DECIMAL(18,4) NULL,
    totalwithtax DECIMAL(18,4) NULL,
    totime NVARCHAR(50) NULL,
    u_id INT NULL,
    username_e NVARCHAR(255) NULL,
    vat_number NVARCHAR(255) NULL,
    vatamount DECIMAL(18,4) NULL,
    vatrate DECIMAL(18,4) NULL,
    vp_id INT NULL,
    wh_id INT NULL
);
GO

CREATE TABLE h_apartment (
    a_id INT NOT NULL PRIMARY KEY,
    a_active INT NULL,
    a_active2 INT NULL,
    a_floorid INT NULL,
    a_name NVARCHAR(255) NULL,
    a_name_ar NVARCHAR(255) NULL,
    a_noofrooms INT NULL,
    a_price_d DECIMAL(18,4) NULL,
    a_price_daily DECIMAL(18,4) NULL,
    a_price_dm DECIMAL(18,4) NULL,
    a_price_dp DECIMAL(18,4) NULL,
    a_price_dpm DECIMAL(18,4) NULL,
    a_price_h DECIMAL(18,4) NULL,
    a_price_hm DECIMAL(18,4) NULL,
    a_price_m DECIMAL(18,4) NULL,
    a_price_mdp DECIMAL(18,4) NULL,
    a_price_mdpm DECIMAL(18,4) NULL,
    a_price_mm DECIMAL(18,4) NULL,
    a_price_monthly DECIMAL(18,4) NULL,
    a_price_mp DECIMAL(18,4) NULL,
    a_price_mpm DECIMAL(18,4) NULL,
    a_remarks NVARCHAR(MAX) NULL,
    a_status NVARCHAR(50) NULL,
    atype_id INT NULL,
    b_uploaded INT NULL,
    booking_id INT NULL,
    cmp_id INT NULL,
    parent_id INT NULL,
    roomcolor NVARCHAR(255) NULL,
    show_order INT NULL,
    a_flat_apart NVARCHAR(255) NULL,
    kind_of_room NVARCHAR(255) NULL,
    a_typing INT NULL DEFAULT 0
);
GO

CREATE TABLE h_customer (
    ch_id INT IDENTITY(1,1) PRIMARY KEY,
    b_uploaded INT NULL,
    ch_address NVARCHAR(255) NULL,
    ch_attachment_f VARBINARY(MAX) NULL,
    ch_attachment_g VARBINARY(MAX) NULL,
    ch_attachment_i VARBINARY(MAX) NULL,
    ch_attachment_id VARBINARY(MAX) NULL,
    ch_attachment_p VARBINARY(MAX) NULL,
    ch_birthday DATETIME NULL,
    ch_block INT NULL,
    ch_comments NVARCHAR(MAX) NULL,
    ch_commentsp NVARCHAR(MAX) NULL,
    ch_docnum_f NVARCHAR(255) NULL,
    ch_docnum_g NVARCHAR(255) NULL,
    ch_docnum_i NVARCHAR(255) NULL,
    ch_docnum_id NVARCHAR(255) NULL,
    ch_docnum_p NVARCHAR(255) NULL,
    ch_email NVARCHAR(255) NULL,
    ch_enteredat DATETIME NULL,
    ch_enteredby NVARCHAR(255) NULL,
    ch_expdate_f DATETIME NULL,
    ch_expdate_g DATETIME NULL,
    ch_expdate_i DATETIME NULL,
    ch_expdate_id DATETIME NULL,
    ch_expdate_p DATETIME NULL,
    ch_gender NVARCHAR(255) NULL,
    ch_idserial_f NVARCHAR(255) NULL,
    ch_idserial_g NVARCHAR(255) NULL,
    ch_idserial_i NVARCHAR(255) NULL,
    ch_idserial_id NVARCHAR(255) NULL,
    ch_idserial_p NVARCHAR(255) NULL,
    ch_image VARBINARY(MAX) NULL,
    ch_issueplace_f NVARCHAR(255) NULL,
    ch_issueplace_g NVARCHAR(255) NULL,
    ch_issueplace_i NVARCHAR(255) NULL,
    ch_issueplace_id NVARCHAR(255) NULL,
    ch_issueplace_p NVARCHAR(255) NULL,
    ch_mobileno NVARCHAR(255) NULL,
    ch_name NVARCHAR(255) NULL,
    ch_no NVARCHAR(255) NULL,
    ch_non NVARCHAR(255) NULL,
    ch_note_f NVARCHAR(255) NULL,
    ch_note_g NVARCHAR(255) NULL,
    ch_note_i NVARCHAR(255) NULL,
    ch_note_id NVARCHAR(255) NULL,
    ch_note_p NVARCHAR(255) NULL,
    ch_visano_p NVARCHAR(255) NULL,
    ch_workphone NVARCHAR(255) NULL,
    ch_workplace NVARCHAR(255) NULL,
    cmp_id INT NULL,
    floor_id INT NULL,
    gtype_id INT NULL,
    guest_categoryid INT NULL,
    id_type INT NULL,
    n_id INT NULL,
    wh_id INT NULL
);
GO

CREATE TABLE h_refunds (
    r_id INT IDENTITY(1,1) PRIMARY KEY,
    amount_received DECIMAL(18,4) NULL,
    apartment_id INT NULL,
    b_id INT NULL,
    b_no NVARCHAR(255) NULL,
    b_uploaded INT NULL,
    b_uploadedat DATETIME NULL,
    bank_name NVARCHAR(255) NULL,
    ch_rcpt NVARCHAR(255) NULL,
    cheque_no NVARCHAR(255) NULL,
    city_id INT NULL,
    comments NVARCHAR(MAX) NULL,
    floor_id INT NULL,
    lodgingtaxamount DECIMAL(18,4) NULL,
    lodgingtaxrate DECIMAL(18,4) NULL,
    purpose NVARCHAR(255) NULL,
    rcpt_id_used INT NULL,
    rcpt_taxincluded INT NULL,
    receipt_date DATETIME NULL,
    receipt_fromdate DATETIME NULL,
    receipt_hdate DATETIME NULL,
    receipt_mode NVARCHAR(50) NULL,
    receipt_no NVARCHAR(255) NULL,
    receipt_non NVARCHAR(255) NULL,
    receipt_smssent INT NULL,
    receipt_time NVARCHAR(50) NULL,
    receipt_todate DATETIME NULL,
    receipt_type NVARCHAR(50) NULL,
    received_from NVARCHAR(255) NULL,
    receivedfrom_id INT NULL,
    total_received DECIMAL(18,4) NULL,
    trans_type NVARCHAR(50) NULL,
    transaction_no NVARCHAR(255) NULL,
    u_datetime DATETIME NULL,
    u_id INT NULL,
    u_name NVARCHAR(255) NULL,
    ue_datetime DATETIME NULL,
    ue_id INT NULL,
    vat_amount DECIMAL(18,4) NULL,
    vat_rate DECIMAL(18,4) NULL,
    vatenabled INT NULL,
    wh_id INT NULL
);
GO

CREATE TABLE h_expense (
    exp_id INT IDENTITY(1,1) PRIMARY KEY,
    b_uploaded INT NULL,
    city_id INT NULL,
    enddate_renew DATETIME NULL,
    exp_amt DECIMAL(18,4) NULL,
    exp_date DATE NULL,
    exp_desc NVARCHAR(MAX) NULL,
    exp_image NVARCHAR(255) NULL,
    exp_no NVARCHAR(255) NULL,
    exp_non NVARCHAR(255) NULL,
    exp_receipt NVARCHAR(255) NULL,
    exp_uploadedat DATETIME NULL,
    exp_vatpercent DECIMAL(18,4) NULL,
    exp_withvat DECIMAL(18,4) NULL,
    expcat_id INT NULL,
    expcat_id2 NVARCHAR(255) NULL,
    floor_id INT NULL,
    startdate_renew DATETIME NULL,
    u_datetime DATETIME NULL,
    u_id INT NULL,
    u_name NVARCHAR(255) NULL,
    wh_id INT NULL,
    wh_id_external NVARCHAR(255) NULL,
    exp_vatamt DECIMAL(18,4) NULL,
    ue_id INT NULL,
    ue_name NVARCHAR(255) NULL,
    ue_datetime DATETIME NULL,
    exp_sup_name NVARCHAR(255) NULL,
    exp_invno NVARCHAR(255) NULL,
    exp_vatnum NVARCHAR(255) NULL
);
GO

CREATE TABLE h_apartmenttype (
    atype_id INT NOT NULL PRIMARY KEY,
    atype_name NVARCHAR(255) NULL,
    atype_name_ar NVARCHAR(255) NULL,
    ntmp INT NULL
);
GO

CREATE TABLE config (
    id INT IDENTITY(1,1) PRIMARY KEY,
    building_no NVARCHAR(255) NULL,
    cfg_lastbackupfile NVARCHAR(255) NULL,
    cfg_lodgingtaxrate DECIMAL(18,4) NULL,
    cfg_vatrate DECIMAL(18,4) NULL,
    checkedoutdate DATETIME NULL,
    city_id INT NULL,
    city_name NVARCHAR(255) NULL,
    exp_cr_g NVARCHAR(255) NULL,
    firstdownload INT NULL,
    postal_code NVARCHAR(255) NULL,
    req_id INT NULL,
    setdefault INT NULL,
    startnum_booking INT NULL,
    startnum_receipt INT NULL,
    startnum_refund INT NULL,
    startnum_service INT NULL,
    street_name NVARCHAR(255) NULL,
    wh_active INT NULL,
    wh_address NVARCHAR(255) NULL,
    wh_address2 NVARCHAR(255) NULL,
    wh_authorization_ntmp NVARCHAR(255) NULL,
    wh_checkouttime INT NULL,
    wh_defaultexpensehead NVARCHAR(255) NULL,
    wh_delivery INT NULL,
    wh_docprefix NVARCHAR(255) NULL,
    wh_gatewayapikey_ntmp NVARCHAR(255) NULL,
    wh_id INT NULL,
    wh_name NVARCHAR(255) NULL,
    wh_oclock INT NULL,
    wh_password_ntmp NVARCHAR(255) NULL,
    wh_phone NVARCHAR(255) NULL,
    wh_screen INT NULL,
    wh_staging_ntmp INT NULL,
    wh_url_licence NVARCHAR(255) NULL,
    wh_username_ntmp NVARCHAR(255) NULL,
    employee_name NVARCHAR(255) NULL,
    employee_phone NVARCHAR(255) NULL,
    branchcode NVARCHAR(255) NULL,
    branchsecret NVARCHAR(255) NULL,
    userid NVARCHAR(255) NULL,
    cfg_lastbackupdate DATETIME NULL
);
GO

CREATE TABLE h_bookingdays (
    dv_id INT IDENTITY(1,1) PRIMARY KEY,
    a_id INT NULL,
    b_id INT NULL,
    b_uploaded INT NULL,
    bdusername NVARCHAR(255) NULL,
    dv_approved NVARCHAR(255) NULL,
    dv_date DATETIME NULL,
    dv_datetime DATETIME NULL,
    dv_discount DECIMAL(18,4) NULL,
    dv_lodgingtax DECIMAL(18,4) NULL,
    dv_pending DECIMAL(18,4) NULL,
    dv_price DECIMAL(18,4) NULL,
    dv_received DECIMAL(18,4) NULL,
    dv_remarks NVARCHAR(255) NULL,
    dv_total DECIMAL(18,4) NULL,
    dv_vat DECIMAL(18,4) NULL,
    floor_id INT NULL,
    wh_id INT NULL
);
GO

CREATE TABLE h_expcat (
    expcat_id INT NOT NULL PRIMARY KEY,
    ch_id_bank NVARCHAR(255) NULL,
    ch_rcpt NVARCHAR(255) NULL,
    expcat_external INT NULL,
    expcat_name NVARCHAR(255) NULL
);
GO

CREATE TABLE h_floor (
    floor_id INT NOT NULL PRIMARY KEY,
    floor_name NVARCHAR(255) NULL,
    floor_name_ar NVARCHAR(255) NULL,
    show_order INT NULL,
    wh_id INT NULL
);
GO

CREATE TABLE h_users (
    u_id INT NOT NULL PRIMARY KEY,
    city_id INT NULL,
    fname NVARCHAR(255) NULL,
    loginname NVARCHAR(255) NULL,
    u_disabled INT NULL,
    u_flag1 INT NULL,
    u_flag10 INT NULL,
    u_flag11 INT NULL,
    u_flag12 INT NULL,
    u_flag13 INT NULL,
    u_flag14 INT NULL,
    u_flag15 INT NULL,
    u_flag16 INT NULL,
    u_flag2 INT NULL,
    u_flag3 INT NULL,
    u_flag4 INT NULL,
    u_flag5 INT NULL,
    u_flag6 INT NULL,
    u_flag7 INT NULL,
    u_flag8 INT NULL,
    u_flag9 INT NULL,
    u_password NVARCHAR(255) NULL,
    wh_id INT NULL,
    lname NVARCHAR(255) NULL,
    role_id INT NULL
);
GO

CREATE TABLE h_ServiceTrans (
    st_id INT IDENTITY(1,1) PRIMARY KEY,
    a_id INT NULL,
    b_id INT NULL,
    balanceamt DECIMAL(18,4) NULL,
    ch_id INT NULL,
    discamt DECIMAL(18,4) NULL,
    discrate DECIMAL(18,4) NULL,
    netprice DECIMAL(18,4) NULL,
    posttobooking INT NULL,
    receipt_mode NVARCHAR(50) NULL,
    service_details NVARCHAR(MAX) NULL,
    st_date DATETIME NULL,
    st_no NVARCHAR(255) NULL,
    st_non NVARCHAR(255) NULL,
    total_amt DECIMAL(18,4) NULL,
    vatamt DECIMAL(18,4) NULL,
    vatenable INT NULL,
    vatrate DECIMAL(18,4) NULL
);
GO

CREATE TABLE tblLogWatch (
    logid INT IDENTITY(1,1) PRIMARY KEY,
    b_uploaded INT NULL,
    logdate DATETIME NULL,
    logdateval FLOAT NULL,
    logdetails NVARCHAR(MAX) NULL,
    logform NVARCHAR(255) NULL,
    lognotes NVARCHAR(MAX) NULL,
    logstate NVARCHAR(255) NULL,
    logtime DATETIME NULL,
    username NVARCHAR(255) NULL,
    wh_id INT NULL
);
GO

CREATE TABLE h_nationality (
    n_id INT NOT NULL PRIMARY KEY,
    n_default INT NULL,
    n_name NVARCHAR(255) NULL,
    n_name_ar NVARCHAR(255) NULL,
    nmtp_code NVARCHAR(255) NULL
);
GO

CREATE TABLE h_customerCompany (
    cc_id INT IDENTITY(1,1) PRIMARY KEY,
    buildingnumber NVARCHAR(255) NULL,
    cc_name NVARCHAR(255) NULL,
    cityname NVARCHAR(255) NULL,
    citysubdivisionname NVARCHAR(255) NULL,
    countrycode NVARCHAR(255) NULL,
    countrysubentity NVARCHAR(255) NULL,
    crn NVARCHAR(255) NULL,
    phone NVARCHAR(255) NULL,
    plotidentification NVARCHAR(255) NULL,
    postalcode NVARCHAR(255) NULL,
    r_id INT NULL,
    registrationname NVARCHAR(255) NULL,
    streetname NVARCHAR(255) NULL,
    taxrecord NVARCHAR(255) NULL
);
GO

CREATE TABLE h_branch (
    wh_id INT NOT NULL PRIMARY KEY,
    city_id INT NULL,
    wh_name NVARCHAR(255) NULL
);
GO

CREATE TABLE h_ServiceTrans_d (
    std_id INT IDENTITY(1,1) PRIMARY KEY,
    price DECIMAL(18,4) NULL,
    qnty DECIMAL(18,4) NULL,
    s_id INT NULL,
    st_id INT NULL,
    total DECIMAL(18,4) NULL
);
GO

CREATE TABLE h_DataBasesName (
    wh_id INT NOT NULL PRIMARY KEY,
    city_id INT NULL,
    db_name NVARCHAR(255) NULL
);
GO

CREATE TABLE h_bookingsDependant (
    bd_id INT IDENTITY(1,1) PRIMARY KEY,
    b_id INT NULL,
    ch_id INT NULL,
    company_id INT NULL,
    rel_id INT NULL
);
GO

CREATE TABLE h_bookingsource (
    bs_id INT NOT NULL PRIMARY KEY,
    bs_name NVARCHAR(255) NULL,
    bs_name_ar NVARCHAR(255) NULL,
    show_order INT NULL
);
GO

CREATE TABLE tblGas (
    id INT IDENTITY(1,1) PRIMARY KEY,
    comments NVARCHAR(MAX) NULL,
    invo_date DATETIME NULL,
    invo_no NVARCHAR(255) NULL,
    invo_non NVARCHAR(255) NULL,
    price DECIMAL(18,4) NULL,
    quanty DECIMAL(18,4) NULL
);
GO

CREATE TABLE h_abhistory (
    abh_id INT IDENTITY(1,1) PRIMARY KEY,
    a_id INT NULL,
    b_id INT NULL,
    changedatetime DATETIME NULL DEFAULT GETDATE(),
    cmp_id INT NULL,
    days DECIMAL(18,4) NULL,
    fromdate DATETIME NULL,
    new_id INT NULL,
    o_discount DECIMAL(18,4) NULL,
    o_lodgingtax DECIMAL(18,4) NULL,
    o_period DECIMAL(18,4) NULL,
    o_price DECIMAL(18,4) NULL,
    o_total DECIMAL(18,4) NULL,
    o_vat DECIMAL(18,4) NULL,
    reason NVARCHAR(MAX) NULL,
    todate DATETIME NULL,
    username NVARCHAR(255) NULL
);
GO

CREATE TABLE nmtp_log (
    log_id INT IDENTITY(1,1) PRIMARY KEY,
    correlationid NVARCHAR(255) NULL,
    log_errorcodes NVARCHAR(MAX) NULL,
    log_insertdatatime DATETIME NULL,
    log_postdata NVARCHAR(MAX) NULL,
    log_response NVARCHAR(MAX) NULL,
    table_id INT NULL,
    table_name NVARCHAR(255) NULL
);
GO

CREATE TABLE h_service (
    s_id INT NOT NULL PRIMARY KEY,
    cmp_id INT NULL,
    s_active INT NULL,
    s_name NVARCHAR(255) NULL,
    s_name_ar NVARCHAR(255) NULL,
    s_price DECIMAL(18,4) NULL,
    sc_id INT NULL
);
GO

CREATE TABLE h_discounttype (
    dt_id INT NOT NULL PRIMARY KEY,
    dt_name NVARCHAR(255) NULL
);
GO

CREATE TABLE h_employee (
    id INT IDENTITY(1,1) PRIMARY KEY,
    active INT NULL,
    city_id INT NULL,
    disabled NVARCHAR(255) NULL,
    name NVARCHAR(255) NULL,
    no NVARCHAR(255) NULL,
    res_no NVARCHAR(255) NULL,
    wh_id INT NULL
);
GO

CREATE TABLE h_guesttype (
    gtype_id INT NOT NULL PRIMARY KEY,
    gtype_name NVARCHAR(255) NULL,
    gtype_name_ar NVARCHAR(255) NULL
);
GO

CREATE TABLE h_city (
    city_id INT NOT NULL PRIMARY KEY,
    city_active INT NULL,
    city_name NVARCHAR(255) NULL,
    city_show_order INT NULL,
    r_id INT NULL
);
GO

CREATE TABLE h_target (
    target_id INT IDENTITY(1,1) PRIMARY KEY,
    city_id INT NULL,
    done INT NULL,
    max_percent DECIMAL(18,4) NULL,
    min_percent DECIMAL(18,4) NULL,
    target_date DATETIME NULL,
    target_got DECIMAL(18,4) NULL,
    target_num DECIMAL(18,4) NULL,
    wh_id INT NULL
);
GO

CREATE TABLE h_custrelation (
    cr_id INT NOT NULL PRIMARY KEY,
    cr_name NVARCHAR(255) NULL,
    cr_name_ar NVARCHAR(255) NULL
);
GO

CREATE TABLE h_apartmentfeature (
    a_id INT NULL,
    af_id INT NULL,
    af_qty DECIMAL(18,4) NULL,
    f_id INT NULL
);
GO

CREATE TABLE h_guestcategory (
    gc_id INT NOT NULL PRIMARY KEY,
    gc_name NVARCHAR(255) NULL,
    gc_name_ar NVARCHAR(255) NULL
);
GO

CREATE TABLE h_idtypes (
    it_id INT NOT NULL PRIMARY KEY,
    it_name NVARCHAR(255) NULL,
    it_name2 NVARCHAR(255) NULL
);
GO

CREATE TABLE h_financial (
    period_id INT NOT NULL PRIMARY KEY,
    period_fromdate DATETIME NULL,
    period_name NVARCHAR(255) NULL,
    period_shortname NVARCHAR(255) NULL,
    period_todate DATETIME NULL
);
GO

CREATE TABLE InvoiceLog (
    id INT IDENTITY(1,1) PRIMARY KEY,
    hash NVARCHAR(255) NULL,
    icv INT NULL,
    invoicenumber NVARCHAR(255) NULL,
    issent INT NULL,
    pih NVARCHAR(255) NULL,
    receipt_type NVARCHAR(50) NULL,
    reportfromzatca INT NULL,
    reportfromzatca2 INT NULL,
    serial NVARCHAR(255) NULL,
    uuid NVARCHAR(255) NULL,
    xmlcontent NVARCHAR(MAX) NULL
);
GO

CREATE TABLE h_visitpurpose (
    vp_id INT NOT NULL PRIMARY KEY,
    vp_name NVARCHAR(255) NULL,
    vp_name_ar NVARCHAR(255) NULL
);
GO

CREATE TABLE h_scategory (
    sc_id INT NOT NULL PRIMARY KEY,
    sc_active INT NULL,
    sc_image VARBINARY(MAX) NULL,
    sc_name NVARCHAR(255) NULL,
    sc_name_ar NVARCHAR(255) NULL
);
GO

CREATE TABLE tblRoomColorByUser (
    roomid INT NULL
);
GO

CREATE TABLE h_ntmp_errorcode (
    description NVARCHAR(MAX) NULL,
    error_code INT NULL
);
GO

CREATE TABLE tblGasInvoice (
    id INT IDENTITY(1,1) PRIMARY KEY,
    comments NVARCHAR(MAX) NULL,
    invo_date DATETIME NULL,
    invo_no NVARCHAR(255) NULL,
    invo_non NVARCHAR(255) NULL,
    price DECIMAL(18,4) NULL,
    room_no NVARCHAR(255) NULL,
    room_status NVARCHAR(255) NULL
);
GO

CREATE TABLE InvoiceData (
    id INT IDENTITY(1,1) PRIMARY KEY,
    baseurl NVARCHAR(255) NULL,
    certificate NVARCHAR(MAX) NULL,
    createddate DATETIME NULL,
    csid_binarysecuritytoken NVARCHAR(255) NULL,
    csid_requestid NVARCHAR(255) NULL,
    csid_secret NVARCHAR(255) NULL,
    csr_for_portal NVARCHAR(MAX) NULL,
    otp NVARCHAR(255) NULL,
    pcsid_binarysecuritytoken NVARCHAR(255) NULL,
    pcsid_requestid NVARCHAR(255) NULL,
    pcsid_secret NVARCHAR(255) NULL,
    privatekey NVARCHAR(MAX) NULL
);
GO

CREATE TABLE h_featurecategory (
    fc_id INT NOT NULL PRIMARY KEY,
    fc_name NVARCHAR(255) NULL,
    fc_name_ar NVARCHAR(255) NULL
);
GO

CREATE TABLE h_feature (
    f_id INT NOT NULL PRIMARY KEY,
    f_active INT NULL,
    f_name NVARCHAR(255) NULL,
    f_name_ar NVARCHAR(255) NULL,
    f_option INT NULL,
    f_option2 INT NULL,
    f_showorder INT NULL,
    fc_id INT NULL
);
GO

CREATE TABLE tblMerge (
    mergedate DATETIME NULL,
    mergedcontract INT NULL,
    tocontract INT NULL,
    totbalance DECIMAL(18,4) NULL
);
GO

CREATE TABLE h_bpayment (
    bp_id INT IDENTITY(1,1) PRIMARY KEY,
    b_id INT NULL,
    bp_date DATETIME NULL,
    amount DECIMAL(18,4) NULL
);
GO

CREATE TABLE sys_mb (
    mb_id INT IDENTITY(1,1) PRIMARY KEY,
    mb_num NVARCHAR(255) NULL,
    wh_id INT NULL,
    mb_active INT NULL
);
GO

CREATE TABLE h_paymenttype_gov (
    ptg_id INT NOT NULL PRIMARY KEY,
    ptg_shortname NVARCHAR(255) NULL
);
GO

CREATE VIEW ledgerview AS
    SELECT r.receipt_date AS vdate, r.receipt_no AS vno, r.total_received AS dr, 0 AS cr, r.receipt_mode, r.b_uploaded FROM h_receipts AS r
    UNION ALL
    SELECT f.receipt_date, f.receipt_no, 0, f.total_received, f.receipt_mode, f.b_uploaded FROM h_refunds AS f
    UNION ALL
    SELECT e.exp_date, e.exp_no, 0, e.exp_amt, 'C', e.b_uploaded FROM h_expense AS e;
GO

CREATE VIEW h_receiptsView AS
    SELECT r.*, b.fromdate, b.todate, a.a_name, c.ch_name, c.ch_mobileno
    FROM h_receipts AS r
    LEFT JOIN h_bookings AS b ON r.b_id = b.b_id
    LEFT JOIN h_apartment AS a ON r.apartment_id = a.a_id
    LEFT JOIN h_customer AS c ON r.receivedfrom_id = c.ch_id;
GO

CREATE VIEW h_refundsView AS
    SELECT f.*, b.fromdate, b.todate, a.a_name, c.ch_name, c.ch_mobileno
    FROM h_refunds AS f
    LEFT JOIN h_bookings AS b ON f.b_id = b.b_id
    LEFT JOIN h_apartment AS a ON f.apartment_id = a.a_id
    LEFT JOIN h_customer AS c ON f.receivedfrom_id = c.ch_id;
GO

CREATE VIEW h_bookingContractView AS
    SELECT b.*, a.a_name, a.a_name_ar, t.atype_name, t.atype_name_ar, c.ch_name, c.ch_mobileno, c.ch_idserial_id, n.n_name, n.n_name_ar
    FROM h_bookings AS b
    LEFT JOIN h_apartment AS a ON b.apartmentid = a.a_id
    LEFT JOIN h_apartmenttype AS t ON a.atype_id = t.atype_id
    LEFT JOIN h_customer AS c ON b.customer_id = c.ch_id
    LEFT JOIN h_nationality AS n ON c.n_id = n.n_id;
GO

CREATE VIEW ApartmentSearchView AS
    SELECT a.a_id, a.a_name, a.a_name_ar, a.booking_id, b.b_no, c.ch_name
    FROM h_apartment AS a
    LEFT JOIN h_bookings AS b ON a.booking_id = b.b_id
    LEFT JOIN h_customer AS c ON b.customer_id = c.ch_id;
GO

CREATE VIEW tblCountApartmentBooking AS
    SELECT a.a_id, a.a_name, cfg.wh_name AS BranchName, COUNT(b.b_id) AS BookingCount
    FROM h_apartment AS a
    CROSS JOIN config AS cfg
    LEFT JOIN h_bookings AS b ON b.apartmentid = a.a_id
    GROUP BY a.a_id, a.a_name, cfg.wh_name;
GO

-- Seed: what a first login needs and nothing more.
-- The branch itself (LoginForm's WhareHouse_Active ends the program when config.wh_active is not 1).
INSERT INTO config (wh_id, wh_name, wh_active, city_id, wh_docprefix, cfg_vatrate, cfg_lodgingtaxrate, wh_checkouttime, wh_oclock, wh_screen, wh_delivery)
VALUES (1, N'SelvaVan', 1, 1, N'SV-', 15, 2.5, 960, 0, 0, 0);
GO
-- The financial year the login form lists (LoginForm.fillcombo_financial, LoadFinancial_Year).
INSERT INTO h_financial (period_id, period_name, period_shortname, period_fromdate, period_todate)
VALUES (1, N'2026', N'26', '2026-01-01', '2026-12-31');
GO
-- The first user: login "admin", password "admin" (u_password is the SHA-1 hex the login form compares).
INSERT INTO h_users (u_id, wh_id, loginname, fname, lname, u_disabled, u_password, role_id, city_id,
    u_flag1, u_flag2, u_flag3, u_flag4, u_flag5, u_flag6, u_flag7, u_flag8, u_flag9, u_flag10, u_flag11, u_flag12, u_flag13, u_flag14, u_flag15, u_flag16)
VALUES (1, 1, N'admin', N'admin', N'', 0, N'd033e22ae348aeb5660fc2140aec35850c4da997', 1, 0,
    0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0);
GO
