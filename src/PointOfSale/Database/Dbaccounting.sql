-- Catalog Dbaccounting: the company database of the C# point of sale (Config.ini). It holds the
-- masters (items, units, taxes, ledgers, users, series, counters, pay modes), the sale, return,
-- voucher, hold and shift tables the program reads and writes, the stored procedures that
-- DAL/Datalayer calls, and the setup rows a first start needs. Run on an empty catalog named
-- Dbaccounting. Batches are separated by GO lines.

-- ===================================================================== company and settings

CREATE TABLE TblCompany (
    id int NOT NULL PRIMARY KEY,
    print_name nvarchar(200) NOT NULL DEFAULT '',
    Address nvarchar(500) NOT NULL DEFAULT '',
    TRN nvarchar(50) NOT NULL DEFAULT '',
    Tel nvarchar(50) NOT NULL DEFAULT '',
    Mob nvarchar(50) NOT NULL DEFAULT '',
    country nvarchar(100) NOT NULL DEFAULT '',
    decimalno int NOT NULL DEFAULT 2,
    c_name int NOT NULL DEFAULT 1
)
GO

CREATE TABLE Currencymaster (
    Id int NOT NULL PRIMARY KEY,
    CurrencyName nvarchar(100) NOT NULL,
    currencyunit nvarchar(100) NOT NULL DEFAULT '',
    Currencysymbol nvarchar(20) NOT NULL DEFAULT ''
)
GO

CREATE TABLE Tbl_location (
    LocationId int NOT NULL PRIMARY KEY,
    Company nvarchar(200) NOT NULL DEFAULT '',
    Address nvarchar(500) NOT NULL DEFAULT ''
)
GO

-- Column order matters: Closingbalance and AlltransactionReport read select * by position
-- (0 category, 1 in-house, 3 employee and 9 company sections of the day-end slip).
CREATE TABLE restoconfig (
    categorysts nvarchar(10) NOT NULL DEFAULT 'False',
    inhousests nvarchar(10) NOT NULL DEFAULT 'False',
    itemsts nvarchar(10) NOT NULL DEFAULT 'False',
    employeests nvarchar(10) NOT NULL DEFAULT 'False',
    negstkmsg nvarchar(10) NOT NULL DEFAULT 'No',
    printcopies int NOT NULL DEFAULT 1,
    noofiteminprint nvarchar(10) NOT NULL DEFAULT '',
    creditcustomersign nvarchar(10) NOT NULL DEFAULT 'No',
    creditbalance nvarchar(10) NOT NULL DEFAULT 'No',
    companysts nvarchar(10) NOT NULL DEFAULT 'False',
    Unit nvarchar(10) NOT NULL DEFAULT 'No',
    logo varbinary(max) NULL
)
GO

CREATE TABLE Tbl_configuration (
    defaultsaleprice nvarchar(50) NOT NULL DEFAULT 'VAT Inclusive',
    enableweihtscale nvarchar(20) NOT NULL DEFAULT 'Disable',
    roundoffenable nvarchar(20) NOT NULL DEFAULT 'Disable'
)
GO

CREATE TABLE Tbl_printersettings (
    PRINTER nvarchar(200) NOT NULL DEFAULT '',
    preview nvarchar(10) NOT NULL DEFAULT 'False'
)
GO

-- Weighing-scale barcodes: Home reads the first row by position (0 identity code, 1 weight
-- digits, 3 total digits; 4, 5 and 7 when column 3 is 0). No row: scale barcodes are off.
CREATE TABLE weighingbarcodesettings (
    identitycode nvarchar(10) NOT NULL DEFAULT '',
    weightdigits int NOT NULL DEFAULT 0,
    pricedigits int NOT NULL DEFAULT 0,
    totaldigits int NOT NULL DEFAULT 0,
    identitycode2 nvarchar(10) NOT NULL DEFAULT '',
    weightdigits2 int NOT NULL DEFAULT 0,
    pricedigits2 int NOT NULL DEFAULT 0,
    totaldigits2 int NOT NULL DEFAULT 0
)
GO

-- Arabic captions of the bill screen, read by position (Home.loadarabic, columns 0 to 48).
CREATE TABLE LanguagePOs (
    button2 nvarchar(100), btnnewcust nvarchar(100), button5 nvarchar(100), btnbilldisc nvarchar(100),
    btnitemdisc nvarchar(100), btnreturn nvarchar(100), btnreceipt nvarchar(100), btnreport nvarchar(100),
    btnsetting nvarchar(100), brnreport nvarchar(100), btnaganist nvarchar(100), btnsettle nvarchar(100),
    btnexit nvarchar(100), btnlogout nvarchar(100), btnprint nvarchar(100), btnclear nvarchar(100),
    btnenter nvarchar(100), btnunit nvarchar(100), btnlist nvarchar(100), btnqty nvarchar(100),
    btnprice nvarchar(100), btnsearch nvarchar(100), btncashdrawer nvarchar(100), btnrecall nvarchar(100),
    btnhold nvarchar(100), btncancel nvarchar(100), billno nvarchar(100), billdate nvarchar(100),
    billseries nvarchar(100), customer nvarchar(100), code nvarchar(100), employee nvarchar(100),
    amount nvarchar(100), discount nvarchar(100), netvalue nvarchar(100), vatamount nvarchar(100),
    total nvarchar(100), roundoff nvarchar(100), netamount nvarchar(100), balance nvarchar(100),
    grandtotal nvarchar(100), btnpayclose nvarchar(100), btnpyes nvarchar(100), btnpno nvarchar(100),
    name nvarchar(100), paidamount nvarchar(100), btnpaysave nvarchar(100), inclusive nvarchar(100),
    charges nvarchar(100)
)
GO

-- ===================================================================== users, series, counters

CREATE TABLE Tbl_user (
    id int NOT NULL PRIMARY KEY,
    user_name nvarchar(100) NOT NULL,
    pwd nvarchar(100) NOT NULL DEFAULT '',
    ACTIVE nvarchar(20) NOT NULL DEFAULT 'Active',
    location int NOT NULL DEFAULT 0,
    Discount float NOT NULL DEFAULT 0,
    Salesseries int NOT NULL DEFAULT 0,
    Counter int NOT NULL DEFAULT 0,
    isdayend nvarchar(10) NOT NULL DEFAULT 'False'
)
GO

-- Privileges by user: id is the privilege number Home asks for, sts YES or NO.
CREATE TABLE posprivillage (
    id int NOT NULL,
    sts nvarchar(10) NOT NULL DEFAULT 'YES',
    userid int NOT NULL,
    name nvarchar(100) NOT NULL DEFAULT ''
)
GO

-- Login picks the user's counter and series by SelectedValue with the id as text, so the ids
-- of these two lists are text.
CREATE TABLE Tbl_Voucher_Series (
    id nvarchar(10) NOT NULL PRIMARY KEY,
    name nvarchar(100) NOT NULL,
    TransType nvarchar(50) NOT NULL,
    Prefix nvarchar(20) NOT NULL DEFAULT '',
    startNum nvarchar(20) NOT NULL DEFAULT '1'
)
GO

CREATE TABLE countersettings (
    id nvarchar(10) NOT NULL PRIMARY KEY,
    counter nvarchar(100) NOT NULL
)
GO

CREATE TABLE Tbl_employee (
    Id int NOT NULL PRIMARY KEY,
    Name nvarchar(100) NOT NULL,
    code nvarchar(50) NOT NULL DEFAULT ''
)
GO

-- ===================================================================== ledgers

-- Account groups. Module.primary_grps climbs one level from a group that is not flagged 'Y' and
-- keeps climbing while the parent is flagged 'Y', so the setup groups carry 'N'.
CREATE TABLE tblaccount_grp (
    id int NOT NULL PRIMARY KEY,
    name nvarchar(200) NOT NULL,
    under_grp int NULL,
    primary_grp nvarchar(1) NOT NULL DEFAULT 'N'
)
GO

-- Ledger accounts; customers are accounts with cust_vend 'Customer'. typeid is the price list
-- (tbl_cust_saleprice.cust_type) and p_id the primary group.
CREATE TABLE tblAccounts (
    id int NOT NULL PRIMARY KEY,
    name nvarchar(200) NOT NULL,
    alias nvarchar(200) NOT NULL DEFAULT '',
    print_name nvarchar(200) NOT NULL DEFAULT '',
    grp int NOT NULL DEFAULT 0,
    p_id int NOT NULL DEFAULT 0,
    op_bal float NOT NULL DEFAULT 0,
    dr_cr nvarchar(5) NOT NULL DEFAULT 'Dr',
    prev_bal float NOT NULL DEFAULT 0,
    dr_cr1 nvarchar(5) NOT NULL DEFAULT 'Dr',
    adress nvarchar(500) NOT NULL DEFAULT '',
    tel nvarchar(50) NOT NULL DEFAULT '',
    fax nvarchar(50) NOT NULL DEFAULT '',
    mob nvarchar(50) NOT NULL DEFAULT '',
    email nvarchar(100) NOT NULL DEFAULT '',
    trn nvarchar(50) NOT NULL DEFAULT '',
    ac_no nvarchar(50) NOT NULL DEFAULT '',
    c_id int NOT NULL DEFAULT 1,
    state nvarchar(100) NOT NULL DEFAULT '',
    cust_vend nvarchar(20) NOT NULL DEFAULT '',
    listcustvend nvarchar(10) NOT NULL DEFAULT 'False',
    bank nvarchar(100) NOT NULL DEFAULT '',
    ifsc nvarchar(50) NOT NULL DEFAULT '',
    branch nvarchar(100) NOT NULL DEFAULT '',
    fyid int NOT NULL DEFAULT 1,
    crlimit float NOT NULL DEFAULT 0,
    crperiod int NOT NULL DEFAULT 0,
    status nvarchar(20) NOT NULL DEFAULT 'Active',
    date datetime NULL,
    typeid int NOT NULL DEFAULT 3
)
GO

CREATE TABLE custdetails (
    id int IDENTITY(1,1) PRIMARY KEY,
    custid int NOT NULL,
    Code nvarchar(50) NOT NULL DEFAULT ''
)
GO

CREATE TABLE tbl_paymod_master (
    Id int NOT NULL PRIMARY KEY,
    Name nvarchar(100) NOT NULL,
    Post_Ledger_id int NOT NULL DEFAULT 0
)
GO

-- ===================================================================== items

-- Units form chains through parentId up to a base unit that is its own parent and has Type 'S'
-- (Module walks the chain until it meets both); unitdata and unitsymboldata list the values and
-- symbols of the chain for the stock text.
CREATE TABLE tbl_unit (
    UnitId int NOT NULL PRIMARY KEY,
    unitName nvarchar(100) NOT NULL,
    unitSymbol nvarchar(20) NOT NULL,
    parentId int NOT NULL,
    Value float NOT NULL DEFAULT 1,
    Type nvarchar(10) NOT NULL DEFAULT '',
    unitdata nvarchar(200) NOT NULL DEFAULT '1',
    unitsymboldata nvarchar(200) NOT NULL DEFAULT ''
)
GO

CREATE TABLE tbl_tax_master (
    Id int NOT NULL PRIMARY KEY,
    Name nvarchar(100) NOT NULL,
    Value float NOT NULL DEFAULT 0
)
GO

CREATE TABLE item_category (
    Id int NOT NULL PRIMARY KEY,
    Name nvarchar(100) NOT NULL
)
GO

CREATE TABLE item_company (
    Id int NOT NULL PRIMARY KEY,
    Name nvarchar(100) NOT NULL
)
GO

CREATE TABLE tbl_item_sub_cat (
    Id int NOT NULL PRIMARY KEY,
    Name nvarchar(100) NOT NULL,
    Under int NOT NULL DEFAULT 1
)
GO

CREATE TABLE tblitem_group (
    Id int NOT NULL PRIMARY KEY,
    Name nvarchar(100) NOT NULL
)
GO

-- Categories shown on the category item picker (categorycategorise keeps them).
CREATE TABLE ListCategory (
    id int NOT NULL,
    name nvarchar(100) NOT NULL
)
GO

-- vatincl is the sale price of the unit, vatexcl the price before VAT, salemrp the MRP;
-- floor 'Y' hides an item from the bill screen.
CREATE TABLE tbl_item_master (
    Id int NOT NULL PRIMARY KEY,
    Name nvarchar(200) NOT NULL,
    Code nvarchar(50) NOT NULL DEFAULT '',
    barcode nvarchar(50) NOT NULL DEFAULT '',
    arabic_name nvarchar(200) NOT NULL DEFAULT '',
    unit int NOT NULL,
    vatincl float NOT NULL DEFAULT 0,
    vatexcl float NOT NULL DEFAULT 0,
    salemrp float NOT NULL DEFAULT 0,
    sales_vat int NOT NULL DEFAULT 1,
    purchase_vat int NOT NULL DEFAULT 1,
    landing_cost float NOT NULL DEFAULT 0,
    floor nvarchar(1) NOT NULL DEFAULT 'N',
    category int NOT NULL DEFAULT 1,
    COMPANY int NOT NULL DEFAULT 1,
    sub_category int NOT NULL DEFAULT 1,
    grp int NOT NULL DEFAULT 1
)
GO

-- Prices by unit and customer type (cust_type 2 applies to every type).
CREATE TABLE tbl_cust_saleprice (
    id int IDENTITY(1,1) PRIMARY KEY,
    Item_id int NOT NULL,
    Unit int NOT NULL,
    cust_type int NOT NULL DEFAULT 2,
    barcode nvarchar(50) NOT NULL DEFAULT '',
    mrp float NOT NULL DEFAULT 0,
    vatincl float NOT NULL DEFAULT 0,
    vatex float NOT NULL DEFAULT 0
)
GO

CREATE TABLE tbl_morebarcode (
    id int IDENTITY(1,1) PRIMARY KEY,
    itemId int NOT NULL,
    barcode nvarchar(50) NOT NULL
)
GO

CREATE TABLE Promotion (
    id int IDENTITY(1,1) PRIMARY KEY,
    itemid int NOT NULL,
    newprice float NOT NULL,
    fromdate datetime NOT NULL,
    todate datetime NOT NULL
)
GO

-- Recipes: a sold item (receipemaster) consumes ingredients (receipedetails, read by position:
-- 1 item, 2 unit, 3 qty, 4 price, 7 qty in base units).
CREATE TABLE receipemaster (
    ID int IDENTITY(1,1) PRIMARY KEY,
    qty float NOT NULL DEFAULT 1,
    price float NOT NULL DEFAULT 0,
    amount float NOT NULL DEFAULT 0,
    mqty float NOT NULL DEFAULT 1,
    itemid int NOT NULL,
    unitid int NOT NULL
)
GO

CREATE TABLE receipedetails (
    id int IDENTITY(1,1) PRIMARY KEY,
    itemid int NOT NULL,
    unitid int NOT NULL,
    qty float NOT NULL DEFAULT 0,
    price float NOT NULL DEFAULT 0,
    amount float NOT NULL DEFAULT 0,
    msid int NOT NULL,
    mqty float NOT NULL DEFAULT 0
)
GO

-- Stock balance by item, location and financial year. Location 1 is the whole company, the
-- other locations are the branches; stkinbaseunt is in base units, Stock the same as text.
CREATE TABLE Tbl_itembalance (
    id int IDENTITY(1,1) PRIMARY KEY,
    Itemid int NOT NULL,
    Location int NOT NULL,
    fyid int NOT NULL,
    Stock nvarchar(200) NOT NULL DEFAULT '',
    stkinbaseunt float NOT NULL DEFAULT 0,
    value float NOT NULL DEFAULT 0,
    avgcostunit float NOT NULL DEFAULT 0,
    Avg_cost float NOT NULL DEFAULT 0,
    ModifiedDate datetime NULL
)
GO

-- Every stock movement. Inserted with VALUES in this column order (Home.Save, Paymode).
CREATE TABLE Tbl_itemtransactionlog (
    Trans_type nvarchar(50) NOT NULL,
    item int NOT NULL,
    unit int NOT NULL DEFAULT 0,
    qty float NOT NULL DEFAULT 0,
    price float NOT NULL DEFAULT 0,
    amount float NOT NULL DEFAULT 0,
    batch nvarchar(50) NOT NULL DEFAULT '',
    exp_date datetime NULL,
    packdate nvarchar(50) NOT NULL DEFAULT '',
    date datetime NULL,
    vchno nvarchar(50) NOT NULL DEFAULT '',
    Transaction_id int NOT NULL DEFAULT 0,
    location int NOT NULL DEFAULT 0,
    baseqty float NOT NULL DEFAULT 0,
    cancelsts nvarchar(10) NOT NULL DEFAULT '',
    fyid int NOT NULL DEFAULT 0,
    seriesid int NOT NULL DEFAULT 0
)
GO

-- ===================================================================== vouchers and ledger

-- Transaction numbers handed out (Module.selecttransid takes max + 1).
CREATE TABLE Tbl_Transactionid (
    Transid int NOT NULL PRIMARY KEY,
    vchno nvarchar(50) NOT NULL DEFAULT ''
)
GO

CREATE TABLE Tbl_transactions (
    id int IDENTITY(1,1) PRIMARY KEY,
    date datetime NOT NULL,
    vch_type nvarchar(50) NOT NULL,
    vch_series int NOT NULL DEFAULT 0,
    vch_no nvarchar(50) NOT NULL DEFAULT '',
    ac_id int NOT NULL,
    dr_cr nvarchar(1) NOT NULL,
    amount_rs float NOT NULL DEFAULT 0,
    narration nvarchar(500) NOT NULL DEFAULT '',
    grp int NOT NULL DEFAULT 0,
    primary_grp int NOT NULL DEFAULT 0,
    Trans_id int NOT NULL DEFAULT 0,
    cancel_sts nvarchar(20) NOT NULL DEFAULT '',
    fyid int NOT NULL DEFAULT 0
)
GO

-- ===================================================================== sales

-- Sale header, one row per bill (written by insert_sale_data for the first line).
CREATE TABLE Tbl_salesdetails (
    id int IDENTITY(1,1) PRIMARY KEY,
    sno nvarchar(50) NOT NULL DEFAULT '',
    vchno nvarchar(50) NOT NULL DEFAULT '',
    seriesid int NOT NULL DEFAULT 0,
    invdate datetime NOT NULL,
    cust_id int NOT NULL DEFAULT 0,
    paymode int NOT NULL DEFAULT 0,
    totdiscper float NOT NULL DEFAULT 0,
    totdisc float NOT NULL DEFAULT 0,
    frightcharge float NOT NULL DEFAULT 0,
    discenable nvarchar(5) NOT NULL DEFAULT '',
    billsundryenable nvarchar(5) NOT NULL DEFAULT '',
    billsundryamnt float NOT NULL DEFAULT 0,
    netamount float NOT NULL DEFAULT 0,
    totnetamnt float NOT NULL DEFAULT 0,
    Salesman int NOT NULL DEFAULT 0,
    refno nvarchar(100) NOT NULL DEFAULT '',
    paid float NOT NULL DEFAULT 0,
    bal float NOT NULL DEFAULT 0,
    cdays int NOT NULL DEFAULT 0,
    amntpaid float NOT NULL DEFAULT 0,
    Transactionid int NOT NULL,
    fyid int NOT NULL DEFAULT 0,
    dayid int NOT NULL DEFAULT 0,
    shiftid int NOT NULL DEFAULT 0,
    userid int NOT NULL DEFAULT 0,
    counter int NOT NULL DEFAULT 0,
    location int NOT NULL DEFAULT 0,
    ordertype nvarchar(50) NOT NULL DEFAULT '',
    androidsts nvarchar(50) NOT NULL DEFAULT '',
    driverid int NOT NULL DEFAULT 0,
    returnid int NOT NULL DEFAULT 0,
    saleretunid nvarchar(50) NOT NULL DEFAULT '',
    deliveryaddress nvarchar(500) NOT NULL DEFAULT '',
    vehicle nvarchar(100) NOT NULL DEFAULT '',
    delievrynote nvarchar(100) NOT NULL DEFAULT '',
    totlevy float NOT NULL DEFAULT 0,
    delno nvarchar(50) NOT NULL DEFAULT '',
    deldate nvarchar(50) NOT NULL DEFAULT '',
    patient nvarchar(100) NOT NULL DEFAULT '',
    doctor nvarchar(100) NOT NULL DEFAULT '',
    narration nvarchar(500) NOT NULL DEFAULT '',
    roundoff float NOT NULL DEFAULT 0,
    mdate datetime NULL,
    cancel_flg nvarchar(5) NOT NULL DEFAULT ''
)
GO

-- Sale lines.
CREATE TABLE Tbl_salemaster (
    id int IDENTITY(1,1) PRIMARY KEY,
    voucher_seriesid int NOT NULL DEFAULT 0,
    vch_no nvarchar(50) NOT NULL DEFAULT '',
    party_id int NOT NULL DEFAULT 0,
    item_id int NOT NULL,
    qty float NOT NULL DEFAULT 0,
    unit int NOT NULL DEFAULT 0,
    price float NOT NULL DEFAULT 0,
    amount float NOT NULL DEFAULT 0,
    invoice_date datetime NOT NULL,
    dates datetime NULL,
    sale_type nvarchar(50) NOT NULL DEFAULT '',
    tax_cat int NOT NULL DEFAULT 0,
    tax_amnt float NOT NULL DEFAULT 0,
    batch nvarchar(50) NOT NULL DEFAULT '',
    exp_date datetime NULL,
    mainqty float NOT NULL DEFAULT 0,
    main_unit nvarchar(50) NOT NULL DEFAULT '',
    sub_qty float NOT NULL DEFAULT 0,
    sub_unit nvarchar(50) NOT NULL DEFAULT '',
    location int NOT NULL DEFAULT 0,
    Disc float NOT NULL DEFAULT 0,
    DiscAmount float NOT NULL DEFAULT 0,
    narration nvarchar(500) NOT NULL DEFAULT '',
    cancelsts nvarchar(10) NOT NULL DEFAULT '',
    netvalue float NOT NULL DEFAULT 0,
    netamount float NOT NULL DEFAULT 0,
    slno int NOT NULL DEFAULT 0,
    itemlevy float NOT NULL DEFAULT 0,
    descrp nvarchar(500) NOT NULL DEFAULT '',
    Transactionid int NOT NULL
)
GO

-- Return lines. Inserted with VALUES in this column order (Home.Save, Paymode).
CREATE TABLE Tbl_salesreturnmaster (
    voucher_seriesid int NOT NULL DEFAULT 0,
    vch_no nvarchar(50) NOT NULL DEFAULT '',
    party_id int NOT NULL DEFAULT 0,
    item_id int NOT NULL,
    qty float NOT NULL DEFAULT 0,
    unit int NOT NULL DEFAULT 0,
    price float NOT NULL DEFAULT 0,
    amount float NOT NULL DEFAULT 0,
    invoice_date datetime NULL,
    dates datetime NULL,
    sale_type nvarchar(50) NOT NULL DEFAULT '',
    tax_cat int NOT NULL DEFAULT 0,
    tax_amnt float NOT NULL DEFAULT 0,
    mainqty float NOT NULL DEFAULT 0,
    Disc float NOT NULL DEFAULT 0,
    DiscAmount float NOT NULL DEFAULT 0,
    location int NOT NULL DEFAULT 0,
    totdisc float NOT NULL DEFAULT 0,
    totdiscamnt float NOT NULL DEFAULT 0,
    narration nvarchar(500) NOT NULL DEFAULT '',
    netvalue float NOT NULL DEFAULT 0,
    netamount float NOT NULL DEFAULT 0,
    srno nvarchar(50) NOT NULL DEFAULT '',
    Transactionid int NOT NULL,
    batch nvarchar(50) NOT NULL DEFAULT '',
    exp_date nvarchar(50) NOT NULL DEFAULT '',
    cancelsts nvarchar(10) NOT NULL DEFAULT ''
)
GO

-- Return header. Inserted with VALUES in this column order; vchno is the bill returned against.
CREATE TABLE Tbl_salesreturndetails (
    srno nvarchar(50) NOT NULL DEFAULT '',
    totdiscper float NOT NULL DEFAULT 0,
    totdisc float NOT NULL DEFAULT 0,
    frightcharge float NOT NULL DEFAULT 0,
    invdate datetime NOT NULL,
    paymode int NOT NULL DEFAULT 0,
    cust_id int NOT NULL DEFAULT 0,
    netamount float NOT NULL DEFAULT 0,
    vchno nvarchar(50) NOT NULL DEFAULT '',
    Transactionid int NOT NULL,
    seriesid int NOT NULL DEFAULT 0,
    cancel_sts nvarchar(5) NOT NULL DEFAULT '',
    Salesman int NOT NULL DEFAULT 0,
    totnetamnt float NOT NULL DEFAULT 0,
    saletransid int NOT NULL DEFAULT 0,
    dayid int NOT NULL DEFAULT 0,
    userid int NOT NULL DEFAULT 0,
    narration nvarchar(500) NOT NULL DEFAULT '',
    shiftid int NOT NULL DEFAULT 0,
    roundoff float NOT NULL DEFAULT 0,
    counter int NOT NULL DEFAULT 0,
    location int NOT NULL DEFAULT 0
)
GO

-- Bill sundries (delivery and other charges) and the amounts put on bills.
CREATE TABLE Tbl_billsundrymaster (
    id int NOT NULL PRIMARY KEY,
    name nvarchar(100) NOT NULL,
    Sale_purchase nvarchar(20) NOT NULL DEFAULT 'Sale',
    ledgerid int NOT NULL DEFAULT 0
)
GO

CREATE TABLE Tbl_billsundry (
    id int IDENTITY(1,1) PRIMARY KEY,
    billno nvarchar(50) NOT NULL DEFAULT '',
    name int NOT NULL,
    amount float NOT NULL DEFAULT 0,
    p_s nvarchar(5) NOT NULL DEFAULT 'S',
    transactionid int NOT NULL
)
GO

-- Held bills. Both are inserted with VALUES in this column order (Home.DiscountHold).
CREATE TABLE Holdbilldetails (
    Transid int IDENTITY(1,1) PRIMARY KEY,
    customer int NOT NULL DEFAULT 0,
    date datetime NULL,
    amount float NOT NULL DEFAULT 0,
    discper float NOT NULL DEFAULT 0,
    discamnt float NOT NULL DEFAULT 0,
    taxable float NOT NULL DEFAULT 0,
    taxamnt float NOT NULL DEFAULT 0,
    netamnt float NOT NULL DEFAULT 0,
    msg nvarchar(500) NOT NULL DEFAULT '',
    employee int NOT NULL DEFAULT 0,
    cdate datetime NULL,
    Location int NOT NULL DEFAULT 0
)
GO

CREATE TABLE Billholdmaster (
    transid int NOT NULL,
    item int NOT NULL,
    code nvarchar(50) NOT NULL DEFAULT '',
    unitid int NOT NULL DEFAULT 0,
    qty float NOT NULL DEFAULT 0,
    price float NOT NULL DEFAULT 0,
    amount float NOT NULL DEFAULT 0,
    discper float NOT NULL DEFAULT 0,
    discamnt float NOT NULL DEFAULT 0,
    taxable float NOT NULL DEFAULT 0,
    vatid int NOT NULL DEFAULT 0,
    vatamnt float NOT NULL DEFAULT 0,
    netamnt float NOT NULL DEFAULT 0,
    product nvarchar(200) NOT NULL DEFAULT '',
    sprice nvarchar(50) NOT NULL DEFAULT '',
    barcode nvarchar(50) NOT NULL DEFAULT '',
    arabic nvarchar(200) NOT NULL DEFAULT '',
    margin float NOT NULL DEFAULT 0
)
GO

-- ===================================================================== purchases (read by stock and day-end queries)

CREATE TABLE Tbl_purchasemaster (
    id int IDENTITY(1,1) PRIMARY KEY,
    item_id int NOT NULL,
    qty float NOT NULL DEFAULT 0,
    unit int NOT NULL DEFAULT 0,
    price float NOT NULL DEFAULT 0,
    amount float NOT NULL DEFAULT 0,
    mainqty float NOT NULL DEFAULT 0,
    sub_qty float NOT NULL DEFAULT 0,
    invoice_date datetime NOT NULL,
    location int NOT NULL DEFAULT 0,
    Transactionid int NOT NULL DEFAULT 0
)
GO

-- Purchase return lines and headers (insert_purchasereturn_data).
CREATE TABLE Tbl_purchasereturnmaster (
    id int IDENTITY(1,1) PRIMARY KEY,
    voucher_seriesid int NOT NULL DEFAULT 0,
    vch_no nvarchar(50) NOT NULL DEFAULT '',
    party_id int NOT NULL DEFAULT 0,
    item_id int NOT NULL,
    qty float NOT NULL DEFAULT 0,
    unit int NOT NULL DEFAULT 0,
    price float NOT NULL DEFAULT 0,
    amount float NOT NULL DEFAULT 0,
    invoice_date datetime NOT NULL,
    dates datetime NULL,
    tax_cat int NOT NULL DEFAULT 0,
    tax_amnt float NOT NULL DEFAULT 0,
    mainqty float NOT NULL DEFAULT 0,
    location int NOT NULL DEFAULT 0,
    netamount float NOT NULL DEFAULT 0,
    slno int NOT NULL DEFAULT 0,
    Transactionid int NOT NULL
)
GO

CREATE TABLE Tbl_puchasereturndetails (
    id int IDENTITY(1,1) PRIMARY KEY,
    prno nvarchar(50) NOT NULL DEFAULT '',
    vchno nvarchar(50) NOT NULL DEFAULT '',
    invdate datetime NOT NULL,
    party_id int NOT NULL DEFAULT 0,
    paymode int NOT NULL DEFAULT 0,
    totnetamnt float NOT NULL DEFAULT 0,
    paidamnt float NOT NULL DEFAULT 0,
    salesman int NOT NULL DEFAULT 0,
    narration nvarchar(500) NOT NULL DEFAULT '',
    invid nvarchar(50) NOT NULL DEFAULT '',
    location int NOT NULL DEFAULT 0,
    fyid int NOT NULL DEFAULT 0,
    Transactionid int NOT NULL,
    cancel_sts nvarchar(5) NOT NULL DEFAULT ''
)
GO

-- ===================================================================== payments and receipts

-- Voucher lines and summaries; inserted with VALUES in these column orders (Payment, Receipts).
-- The summaries' date is vchdate: AlltransactionReport joins Tbl_receiptdetails to
-- Tbl_transactions and names date unqualified.
CREATE TABLE Tbl_payment (
    id int IDENTITY(1,1) PRIMARY KEY,
    vch_no nvarchar(50) NOT NULL DEFAULT '',
    RefNo nvarchar(100) NOT NULL DEFAULT '',
    ac_id int NOT NULL,
    dr_cr nvarchar(5) NOT NULL,
    date datetime NOT NULL,
    narration nvarchar(500) NOT NULL DEFAULT '',
    amount float NOT NULL DEFAULT 0,
    Transactionid int NOT NULL,
    collectionexecutive int NOT NULL DEFAULT 0,
    particulars nvarchar(200) NOT NULL DEFAULT ''
)
GO

CREATE TABLE Tbl_paymentdetails (
    vchdate datetime NOT NULL,
    Debit_acnt int NOT NULL DEFAULT 0,
    Debitamnt float NOT NULL DEFAULT 0,
    Credit_acnt int NOT NULL DEFAULT 0,
    Creditamnt float NOT NULL DEFAULT 0,
    vchno nvarchar(50) NOT NULL DEFAULT '',
    transactionid int NOT NULL,
    narration nvarchar(500) NOT NULL DEFAULT '',
    Location int NOT NULL DEFAULT 0,
    userid int NOT NULL DEFAULT 0,
    refno nvarchar(100) NOT NULL DEFAULT '',
    dayid int NOT NULL DEFAULT 0,
    shiftid int NOT NULL DEFAULT 0,
    counter int NOT NULL DEFAULT 0,
    vch_series int NOT NULL DEFAULT 1,
    invno nvarchar(50) NOT NULL DEFAULT ''
)
GO

CREATE TABLE Tbl_Receipt (
    id int IDENTITY(1,1) PRIMARY KEY,
    vch_no nvarchar(50) NOT NULL DEFAULT '',
    RefNo nvarchar(100) NOT NULL DEFAULT '',
    ac_id int NOT NULL,
    dr_cr nvarchar(5) NOT NULL,
    date datetime NOT NULL,
    narration nvarchar(500) NOT NULL DEFAULT '',
    amount float NOT NULL DEFAULT 0,
    Transactionid int NOT NULL,
    collectionexecutive int NOT NULL DEFAULT 0,
    particulars nvarchar(200) NOT NULL DEFAULT ''
)
GO

CREATE TABLE Tbl_receiptdetails (
    vchdate datetime NOT NULL,
    Debit_acnt int NOT NULL DEFAULT 0,
    Debitamnt float NOT NULL DEFAULT 0,
    Credit_acnt int NOT NULL DEFAULT 0,
    Creditamnt float NOT NULL DEFAULT 0,
    vchno nvarchar(50) NOT NULL DEFAULT '',
    transactionid int NOT NULL,
    Location int NOT NULL DEFAULT 0,
    userid int NOT NULL DEFAULT 0,
    refno nvarchar(100) NOT NULL DEFAULT '',
    dayid int NOT NULL DEFAULT 0,
    shiftid int NOT NULL DEFAULT 0,
    counter int NOT NULL DEFAULT 0,
    vch_series int NOT NULL DEFAULT 1,
    invno nvarchar(50) NOT NULL DEFAULT ''
)
GO

-- Receipts settled against bills; receipts listed here are left out of the day-end receipts.
CREATE TABLE Tbl_receiptagainstdetails (
    id int IDENTITY(1,1) PRIMARY KEY,
    Transid int NOT NULL,
    saletransid int NOT NULL DEFAULT 0,
    amount float NOT NULL DEFAULT 0
)
GO

-- Cheques of payment and receipt vouchers; inserted with VALUES in this column order.
CREATE TABLE Tbl_pdc (
    Checkno nvarchar(50) NOT NULL DEFAULT '',
    bank nvarchar(100) NOT NULL DEFAULT '',
    checkdate datetime NULL,
    amount float NOT NULL DEFAULT 0,
    Transid int NOT NULL,
    vch_no nvarchar(50) NOT NULL DEFAULT '',
    refno nvarchar(100) NOT NULL DEFAULT '',
    status nvarchar(20) NOT NULL DEFAULT 'Pending',
    pdc int NOT NULL DEFAULT 0,
    Direction nvarchar(20) NOT NULL,
    vchdate datetime NULL,
    ac_id int NOT NULL DEFAULT 0,
    cleardate datetime NULL,
    party_id int NOT NULL DEFAULT 0
)
GO

-- ===================================================================== days, shifts and cash

-- Column order matters: AlltransactionReport shows select * by position.
CREATE TABLE DAYEND (
    DAYID int NOT NULL PRIMARY KEY,
    STARTDATE datetime NOT NULL,
    STARTTIME nvarchar(20) NOT NULL DEFAULT '',
    ENDDATE datetime NULL,
    ENDTIME nvarchar(20) NOT NULL DEFAULT '',
    status nvarchar(1) NOT NULL DEFAULT 'O',
    branch int NOT NULL DEFAULT 0
)
GO

CREATE TABLE DAYSHIFT (
    DAYID int NOT NULL,
    shiftid int NOT NULL,
    counter int NOT NULL DEFAULT 0,
    branch int NOT NULL DEFAULT 0,
    USERID int NOT NULL DEFAULT 0,
    op_balance float NOT NULL DEFAULT 0,
    CL_BALANCE float NOT NULL DEFAULT 0,
    DIFFERENCE float NOT NULL DEFAULT 0,
    status nvarchar(1) NOT NULL DEFAULT 'O',
    starttime datetime NULL,
    endtime datetime NULL
)
GO

CREATE TABLE cashinout (
    id int IDENTITY(1,1) PRIMARY KEY,
    dayid int NOT NULL,
    shiftid int NOT NULL DEFAULT 0,
    userid int NOT NULL DEFAULT 0,
    type nvarchar(20) NOT NULL,
    description nvarchar(500) NOT NULL DEFAULT '',
    amount float NOT NULL DEFAULT 0
)
GO

-- In-house (deposit) account entries; typeid is the ledger of the pay mode used.
CREATE TABLE inhouse (
    id int IDENTITY(1,1) PRIMARY KEY,
    dayid int NOT NULL,
    shiftid int NOT NULL DEFAULT 0,
    userid int NOT NULL DEFAULT 0,
    typeid int NOT NULL DEFAULT 0,
    custid int NOT NULL DEFAULT 0,
    amount float NOT NULL DEFAULT 0,
    transactionid int NOT NULL DEFAULT 0
)
GO

-- ===================================================================== stored procedures

-- Voucher lists: flg 'PAYMENT' or 'RECEIPT' lists the vouchers dated fromdate to todate
-- (transaction id, number, date, party, amount); any other flg lists the ledger lines of
-- account customerid in that period.
CREATE PROCEDURE select_voucherentry
    @flg nvarchar(20), @fromdate datetime, @todate datetime, @customerid nvarchar(20), @vch nvarchar(50),
    @nartn nvarchar(500), @location int, @dayid int, @invno nvarchar(50)
AS
BEGIN
    IF @flg = 'PAYMENT'
        SELECT d.transactionid, d.vchno AS [Vch No], d.vchdate AS [Date], a.name AS [Party], d.Debitamnt AS [Amount]
        FROM Tbl_paymentdetails AS d LEFT JOIN tblAccounts AS a ON a.id = d.Debit_acnt
        WHERE d.vchdate BETWEEN @fromdate AND @todate AND (@vch = '' OR d.vchno = @vch)
        ORDER BY d.transactionid
    ELSE IF @flg = 'RECEIPT'
        SELECT d.transactionid, d.vchno AS [Vch No], d.vchdate AS [Date], a.name AS [Party], d.Creditamnt AS [Amount]
        FROM Tbl_receiptdetails AS d LEFT JOIN tblAccounts AS a ON a.id = d.Credit_acnt
        WHERE d.vchdate BETWEEN @fromdate AND @todate AND (@vch = '' OR d.vchno = @vch)
        ORDER BY d.transactionid
    ELSE
        SELECT t.Trans_id, t.date AS [Date], t.vch_type AS [Voucher], t.vch_no AS [Vch No], t.dr_cr, t.amount_rs AS [Amount], t.narration
        FROM Tbl_transactions AS t
        WHERE t.ac_id = CONVERT(int, @customerid) AND t.date BETWEEN @fromdate AND @todate AND t.cancel_sts = ''
        ORDER BY t.date, t.Trans_id
END
GO

-- Items: flg 1 gives the item with this id; any other flg the items whose name matches name
-- (a LIKE pattern; empty for all).
CREATE PROCEDURE select_item_date
    @name nvarchar(200), @id int, @flg int
AS
BEGIN
    IF @flg = 1
        SELECT im.Id, im.Name, im.Code, im.barcode, im.arabic_name, im.unit, ut.unitSymbol, im.vatincl, im.salemrp, im.sales_vat, tm.Value
        FROM tbl_item_master AS im LEFT JOIN tbl_unit AS ut ON ut.UnitId = im.unit LEFT JOIN tbl_tax_master AS tm ON tm.Id = im.sales_vat
        WHERE im.Id = @id
    ELSE
        SELECT im.Id, im.Name, im.Code, im.barcode, im.arabic_name, im.unit, ut.unitSymbol, im.vatincl, im.salemrp, im.sales_vat, tm.Value
        FROM tbl_item_master AS im LEFT JOIN tbl_unit AS ut ON ut.UnitId = im.unit LEFT JOIN tbl_tax_master AS tm ON tm.Id = im.sales_vat
        WHERE (@name = '' OR im.Name LIKE @name)
        ORDER BY im.Name
END
GO

-- Creates a ledger account (flg 1) or updates account pid (flg 2). The primary group is the one
-- the account group is under; an opening balance becomes an OPBAL ledger line.
CREATE PROCEDURE create_accounts
    @Name nvarchar(200), @alias nvarchar(200), @print nvarchar(200), @grp int, @op_bal float, @dr_cr nvarchar(5),
    @prev_bal float, @dr_cr1 nvarchar(5), @adrs nvarchar(500), @tel nvarchar(50), @fax nvarchar(50), @mob nvarchar(50),
    @email nvarchar(100), @tin nvarchar(50), @ac_no nvarchar(50), @c_id int, @state nvarchar(100), @cust_vend nvarchar(20),
    @bank nvarchar(100), @ifsc nvarchar(50), @branch nvarchar(100), @flg int, @pid int, @fyid int, @crlimit real,
    @crpriod int, @active nvarchar(20), @dates datetime
AS
BEGIN
    DECLARE @id int
    DECLARE @p_id int
    DECLARE @side nvarchar(1)
    SELECT @p_id = ISNULL(under_grp, id) FROM tblaccount_grp WHERE id = @grp
    SET @p_id = ISNULL(@p_id, @grp)
    IF @flg = 2
    BEGIN
        SET @id = @pid
        UPDATE tblAccounts SET name = @Name, alias = @alias, print_name = @print, grp = @grp, p_id = @p_id, op_bal = @op_bal,
            dr_cr = @dr_cr, prev_bal = @prev_bal, dr_cr1 = @dr_cr1, adress = @adrs, tel = @tel, fax = @fax, mob = @mob,
            email = @email, trn = @tin, ac_no = @ac_no, c_id = @c_id, state = @state, cust_vend = @cust_vend, bank = @bank,
            ifsc = @ifsc, branch = @branch, fyid = @fyid, crlimit = @crlimit, crperiod = @crpriod, status = @active, date = @dates
        WHERE id = @id
        DELETE FROM Tbl_transactions WHERE ac_id = @id AND vch_type = 'OPBAL'
    END
    ELSE
    BEGIN
        SELECT @id = ISNULL(MAX(id), 0) + 1 FROM tblAccounts
        INSERT INTO tblAccounts (id, name, alias, print_name, grp, p_id, op_bal, dr_cr, prev_bal, dr_cr1, adress, tel, fax, mob,
            email, trn, ac_no, c_id, state, cust_vend, bank, ifsc, branch, fyid, crlimit, crperiod, status, date, typeid)
        VALUES (@id, @Name, @alias, @print, @grp, @p_id, @op_bal, @dr_cr, @prev_bal, @dr_cr1, @adrs, @tel, @fax, @mob,
            @email, @tin, @ac_no, @c_id, @state, @cust_vend, @bank, @ifsc, @branch, @fyid, @crlimit, @crpriod, @active, @dates, 3)
    END
    IF @op_bal <> 0
    BEGIN
        IF @dr_cr = 'Cr'
            SET @side = 'C'
        ELSE
            SET @side = 'D'
        INSERT INTO Tbl_transactions (date, vch_type, vch_series, vch_no, ac_id, dr_cr, amount_rs, narration, grp, primary_grp, Trans_id, cancel_sts, fyid)
        VALUES (@dates, 'OPBAL', 0, '0', @id, @side, @op_bal, 'Opening Balance', @grp, @p_id, 0, '', @fyid)
    END
END
GO

-- The item list of the bill screen's product search (Home.tmpitem): the id first, then code,
-- name, barcode, unit, price and company stock. Non-empty name/code are LIKE patterns.
CREATE PROCEDURE search_productpos
    @pname nvarchar(200), @pcode nvarchar(50), @barcode nvarchar(50), @grp nvarchar(50), @company nvarchar(50),
    @category nvarchar(50), @sub_category nvarchar(50), @flg int, @altbarcode nvarchar(50), @sellrate nvarchar(50),
    @fyid int, @unit nvarchar(50)
AS
BEGIN
    SELECT im.Id, im.Code, im.Name, im.barcode AS Barcode, ut.unitSymbol AS Unit, im.vatincl AS Price, ISNULL(b.Stock, '') AS Stock
    FROM tbl_item_master AS im
    LEFT JOIN tbl_unit AS ut ON ut.UnitId = im.unit
    LEFT JOIN Tbl_itembalance AS b ON b.Itemid = im.Id AND b.Location = 1 AND b.fyid = @fyid
    WHERE im.floor <> 'Y'
        AND (@pname = '' OR im.Name LIKE @pname)
        AND (@pcode = '' OR im.Code LIKE @pcode)
        AND (@barcode = '' OR im.barcode = @barcode)
    ORDER BY im.Name
END
GO

-- One sale line per call (flg 'INSERT'): the bill header with the first line (slno 0), the line,
-- and its stock movement (whose vchno numbers the next bill of the series).
CREATE PROCEDURE insert_sale_data
    @voucher_seriesid int, @vch_no nvarchar(50), @party_id int, @item_id int, @qty float, @unit int, @price float,
    @amount float, @invoice_date datetime, @dates datetime, @sale_type nvarchar(50), @tax_cat int, @tax_amnt float,
    @batch nvarchar(50), @exp_date nvarchar(50), @main_qty float, @main_unit nvarchar(50), @sub_qty float,
    @sub_unit nvarchar(50), @location int, @disc float, @discamount float, @narration nvarchar(500),
    @cancelsts nvarchar(10), @flg nvarchar(20), @transid int, @netvalue float, @netamnt float, @totdiscper float,
    @totdisc float, @frightcharge float, @paymode int, @slno int, @sno nvarchar(50), @discenable nvarchar(5),
    @billsundryenable nvarchar(5), @billsundryamnt float, @transactionid int, @totnetamnt float, @salesman int,
    @refno nvarchar(100), @paid float, @bal float, @cdays int, @amntpaid float, @fyid int, @dayid int, @userid int,
    @ordertype nvarchar(50), @androidsts nvarchar(50), @driverid int, @shiftid int, @returnid int, @counter int,
    @deliveryaddress nvarchar(500), @vehicle nvarchar(100), @delievrynote nvarchar(100), @itemlevy float,
    @totlevy float, @descrp nvarchar(500), @delno nvarchar(50), @deldate nvarchar(50), @patient nvarchar(100),
    @doctor nvarchar(100), @roundoff float, @mdate datetime
AS
BEGIN
    IF @flg = 'INSERT'
    BEGIN
        IF @slno = 0
            INSERT INTO Tbl_salesdetails (sno, vchno, seriesid, invdate, cust_id, paymode, totdiscper, totdisc, frightcharge,
                discenable, billsundryenable, billsundryamnt, netamount, totnetamnt, Salesman, refno, paid, bal, cdays,
                amntpaid, Transactionid, fyid, dayid, shiftid, userid, counter, location, ordertype, androidsts, driverid,
                returnid, saleretunid, deliveryaddress, vehicle, delievrynote, totlevy, delno, deldate, patient, doctor,
                narration, roundoff, mdate, cancel_flg)
            VALUES (@sno, @vch_no, @voucher_seriesid, @invoice_date, @party_id, @paymode, @totdiscper, @totdisc, @frightcharge,
                @discenable, @billsundryenable, @billsundryamnt, @totnetamnt, @totnetamnt, @salesman, @refno, @paid, @bal, @cdays,
                @amntpaid, @transactionid, @fyid, @dayid, @shiftid, @userid, @counter, @location, @ordertype, @androidsts, @driverid,
                @returnid, '', @deliveryaddress, @vehicle, @delievrynote, @totlevy, @delno, @deldate, @patient, @doctor,
                @narration, @roundoff, @mdate, @cancelsts)
        INSERT INTO Tbl_salemaster (voucher_seriesid, vch_no, party_id, item_id, qty, unit, price, amount, invoice_date, dates,
            sale_type, tax_cat, tax_amnt, batch, exp_date, mainqty, main_unit, sub_qty, sub_unit, location, Disc, DiscAmount,
            narration, cancelsts, netvalue, netamount, slno, itemlevy, descrp, Transactionid)
        VALUES (@voucher_seriesid, @vch_no, @party_id, @item_id, @qty, @unit, @price, @amount, @invoice_date, @dates,
            @sale_type, @tax_cat, @tax_amnt, @batch, @exp_date, @main_qty, @main_unit, @sub_qty, @sub_unit, @location, @disc, @discamount,
            @narration, @cancelsts, @netvalue, @netamnt, @slno, @itemlevy, @descrp, @transactionid)
        INSERT INTO Tbl_itemtransactionlog (Trans_type, item, unit, qty, price, amount, batch, exp_date, packdate, date, vchno,
            Transaction_id, location, baseqty, cancelsts, fyid, seriesid)
        VALUES ('Sale', @item_id, @unit, @qty, @price, @amount, @batch, @exp_date, '', @invoice_date, @vch_no,
            @transactionid, @location, @main_qty, @cancelsts, @fyid, @voucher_seriesid)
    END
END
GO

-- One ledger line.
CREATE PROCEDURE insert_transactions
    @vch_typ nvarchar(50), @vch_series int, @vch_no nvarchar(50), @ac_id int, @dr_cr nvarchar(1), @amount float,
    @narration nvarchar(500), @grp int, @primary_grp int, @dates datetime, @trans_id int, @sts nvarchar(20), @fyid int
AS
BEGIN
    INSERT INTO Tbl_transactions (date, vch_type, vch_series, vch_no, ac_id, dr_cr, amount_rs, narration, grp, primary_grp, Trans_id, cancel_sts, fyid)
    VALUES (@dates, @vch_typ, @vch_series, @vch_no, @ac_id, @dr_cr, @amount, @narration, @grp, @primary_grp, @trans_id, @sts, @fyid)
END
GO

-- One purchase return line per call (flg 'INSERT'), with the return header on the first line
-- (slno 0) and the stock movement.
CREATE PROCEDURE insert_purchasereturn_data
    @voucher_seriesid int, @vch_no nvarchar(50), @party_id int, @item_id int, @qty float, @unit int, @price float,
    @amount float, @invoice_date datetime, @dates datetime, @sale_type nvarchar(50), @tax_cat int, @tax_amnt float,
    @location int, @narration nvarchar(500), @cancelsts nvarchar(10), @flg nvarchar(20), @transid int, @netamnt float,
    @paymode int, @slno int, @prno nvarchar(50), @transactionid int, @totnetamnt float, @newflg nvarchar(20),
    @salesman int, @mqty float, @paidamnt float, @invid nvarchar(50), @fyid int
AS
BEGIN
    IF @flg = 'INSERT'
    BEGIN
        IF @slno = 0
            INSERT INTO Tbl_puchasereturndetails (prno, vchno, invdate, party_id, paymode, totnetamnt, paidamnt, salesman,
                narration, invid, location, fyid, Transactionid, cancel_sts)
            VALUES (@prno, @vch_no, @invoice_date, @party_id, @paymode, @totnetamnt, @paidamnt, @salesman,
                @narration, @invid, @location, @fyid, @transactionid, @cancelsts)
        INSERT INTO Tbl_purchasereturnmaster (voucher_seriesid, vch_no, party_id, item_id, qty, unit, price, amount,
            invoice_date, dates, tax_cat, tax_amnt, mainqty, location, netamount, slno, Transactionid)
        VALUES (@voucher_seriesid, @vch_no, @party_id, @item_id, @qty, @unit, @price, @amount,
            @invoice_date, @dates, @tax_cat, @tax_amnt, @mqty, @location, @netamnt, @slno, @transactionid)
        INSERT INTO Tbl_itemtransactionlog (Trans_type, item, unit, qty, price, amount, batch, exp_date, packdate, date, vchno,
            Transaction_id, location, baseqty, cancelsts, fyid, seriesid)
        VALUES ('Purchase Return', @item_id, @unit, @qty, @price, @amount, '', NULL, '', @invoice_date, @prno,
            @transactionid, @location, @mqty, @cancelsts, @fyid, @voucher_seriesid)
    END
END
GO

-- Ledgers: flg 1 gives account id; flg 2 the active customers; any other flg (Receipts sends
-- 14) every active account, as Id and Name. A non-empty name is a LIKE pattern.
CREATE PROCEDURE select_ledger
    @c_id int, @flg int, @id int, @name nvarchar(200)
AS
BEGIN
    IF @flg = 1
        SELECT * FROM tblAccounts WHERE id = @id
    ELSE IF @flg = 2
        SELECT id AS Id, name AS Name FROM tblAccounts
        WHERE cust_vend = 'Customer' AND status <> 'Inactive' AND (@name = '' OR name LIKE @name)
        ORDER BY name
    ELSE
        SELECT id AS Id, name AS Name FROM tblAccounts
        WHERE status <> 'Inactive' AND (@name = '' OR name LIKE @name)
        ORDER BY name
END
GO

-- Saved sales. flg 'EDIT' gives the lines of the sale whose transaction id is sno, in the
-- column order Home.edit() reads (1 bill no, 2 customer id, 3 item, 4 qty, 5 unit, 6 price,
-- 7 amount, 8 bill date, 11 tax id, 12 tax, 16 disc %, 17 disc, 19 net value, 20 net amount,
-- 21 bill discount, 22 bill discount %, 24 item, 25 unit, 26 customer, 27 code, 31 charges,
-- 32 transaction id, 36 employee, 39 paid, 40 tax %, 41 return id, 42 barcode, 43 arabic name,
-- 52 day, 53 shift, 54 round off). Any other flg lists the bills (transaction id first) dated
-- fromdate to todate; billno and customer are LIKE patterns, location, counter and series
-- filter when not 0.
CREATE PROCEDURE search_sale
    @billno nvarchar(50), @customer nvarchar(200), @paymode nvarchar(50), @employee nvarchar(50),
    @fromdate datetime, @todate datetime, @flg nvarchar(20), @sno int, @refno nvarchar(100),
    @Location int, @counter int, @series int
AS
BEGIN
    IF @flg = 'EDIT'
        SELECT sm.voucher_seriesid, sd.vchno, sd.cust_id, sm.item_id, sm.qty, sm.unit, sm.price, sm.amount, sd.invdate,
            sm.dates, sm.sale_type, sm.tax_cat, sm.tax_amnt, sm.batch, sm.exp_date, sm.mainqty, sm.Disc, sm.DiscAmount,
            sm.narration, sm.netvalue, sm.netamount, sd.totdisc, sd.totdiscper, sd.paymode, im.Name, ut.unitSymbol,
            ac.name AS customer, im.Code, sd.frightcharge, sd.discenable, sd.billsundryenable, sd.billsundryamnt,
            sd.Transactionid, sd.totnetamnt, sd.sno, sd.refno, sd.Salesman, sd.bal, sd.cdays, sd.paid, ISNULL(tm.Value, 0) AS taxper,
            sd.returnid, im.barcode, im.arabic_name, sd.userid, sd.fyid, sd.counter, sd.location, sd.cancel_flg, sm.slno,
            sd.amntpaid, sd.driverid, sd.dayid, sd.shiftid, sd.roundoff
        FROM Tbl_salemaster AS sm
        JOIN Tbl_salesdetails AS sd ON sd.Transactionid = sm.Transactionid
        LEFT JOIN tbl_item_master AS im ON im.Id = sm.item_id
        LEFT JOIN tbl_unit AS ut ON ut.UnitId = sm.unit
        LEFT JOIN tblAccounts AS ac ON ac.id = sd.cust_id
        LEFT JOIN tbl_tax_master AS tm ON tm.Id = sm.tax_cat
        WHERE sm.Transactionid = @sno
        ORDER BY sm.slno
    ELSE
        SELECT sd.Transactionid, sd.vchno AS [Bill No], sd.invdate AS [Date], ac.name AS [Customer], pm.Name AS [Paymode],
            sd.netamount AS [Amount], em.Name AS [Employee]
        FROM Tbl_salesdetails AS sd
        LEFT JOIN tblAccounts AS ac ON ac.id = sd.cust_id
        LEFT JOIN tbl_paymod_master AS pm ON pm.Id = sd.paymode
        LEFT JOIN Tbl_employee AS em ON em.Id = sd.Salesman
        WHERE sd.cancel_flg = '' AND sd.invdate BETWEEN @fromdate AND @todate
            AND (@billno = '' OR sd.vchno LIKE @billno)
            AND (@customer = '' OR ac.name LIKE @customer)
            AND (@Location = 0 OR sd.location = @Location)
            AND (@counter = 0 OR sd.counter = @counter)
            AND (@series = 0 OR sd.seriesid = @series)
        ORDER BY sd.Transactionid
END
GO

-- Saved sales returns (transaction id first) dated fromdate to todate; billno and customer are
-- LIKE patterns, srno a transaction id and location a filter when not 0.
CREATE PROCEDURE searchsalereturn
    @billno nvarchar(50), @customer nvarchar(200), @paymode nvarchar(50), @salesman nvarchar(50),
    @fromdate datetime, @todate datetime, @flg nvarchar(20), @srno int, @location int
AS
BEGIN
    SELECT sd.Transactionid, sd.srno AS [Return No], sd.invdate AS [Date], ac.name AS [Customer], sd.netamount AS [Amount],
        sd.vchno AS [Against No]
    FROM Tbl_salesreturndetails AS sd
    LEFT JOIN tblAccounts AS ac ON ac.id = sd.cust_id
    WHERE sd.cancel_sts = '' AND sd.invdate BETWEEN @fromdate AND @todate
        AND (@billno = '' OR sd.srno LIKE @billno)
        AND (@customer = '' OR ac.name LIKE @customer)
        AND (@srno = 0 OR sd.Transactionid = @srno)
        AND (@location = 0 OR sd.location = @location)
    ORDER BY sd.Transactionid
END
GO

-- The bill sundries (charges) of a transaction: sundry id, name and amount. billno carries the
-- transaction id.
CREATE PROCEDURE select_billsundry
    @billno int, @p_s nvarchar(5), @flg nvarchar(20)
AS
BEGIN
    SELECT b.name AS Id, m.name AS Name, b.amount AS Amount
    FROM Tbl_billsundry AS b LEFT JOIN Tbl_billsundrymaster AS m ON m.id = b.name
    WHERE b.transactionid = @billno AND b.p_s = @p_s
    ORDER BY b.id
END
GO

-- Removes a saved transaction before it is saved again: flg 'S' a sale, 'SR' a sales return,
-- 'PR' a purchase return (lines, header, stock movements, ledger lines, charges).
CREATE PROCEDURE delete_purchasedate
    @transactionid int, @flg nvarchar(10)
AS
BEGIN
    IF @flg = 'S'
    BEGIN
        DELETE FROM Tbl_salemaster WHERE Transactionid = @transactionid
        DELETE FROM Tbl_salesdetails WHERE Transactionid = @transactionid
        DELETE FROM Tbl_itemtransactionlog WHERE Transaction_id = @transactionid AND Trans_type = 'Sale'
        DELETE FROM Tbl_transactions WHERE Trans_id = @transactionid AND vch_type = 'Sale'
        DELETE FROM Tbl_billsundry WHERE transactionid = @transactionid AND p_s = 'S'
    END
    ELSE IF @flg = 'SR'
    BEGIN
        DELETE FROM Tbl_salesreturnmaster WHERE Transactionid = @transactionid
        DELETE FROM Tbl_salesreturndetails WHERE Transactionid = @transactionid
        DELETE FROM Tbl_itemtransactionlog WHERE Transaction_id = @transactionid AND Trans_type = 'Sales Return'
        DELETE FROM Tbl_transactions WHERE Trans_id = @transactionid AND vch_type = 'Sales Return'
    END
    ELSE IF @flg = 'PR'
    BEGIN
        DELETE FROM Tbl_purchasereturnmaster WHERE Transactionid = @transactionid
        DELETE FROM Tbl_puchasereturndetails WHERE Transactionid = @transactionid
        DELETE FROM Tbl_itemtransactionlog WHERE Transaction_id = @transactionid AND Trans_type = 'Purchase Return'
        DELETE FROM Tbl_transactions WHERE Trans_id = @transactionid AND vch_type = 'Purchase Return'
    END
END
GO

-- Stores an item's recomputed stock and cost (Module.closingstk): the company row (location 1)
-- from balstk and the values without a suffix, the branch row from balstk1 and the values
-- ending in 1. Avg_cost is the cost of one base unit, avgcostunit the cost of the item's unit.
CREATE PROCEDURE updatestk_cost
    @itemid int, @balstk nvarchar(200), @staticitemavgvalue float, @staticitemvalue float, @staticbaseunitqty float,
    @balstk1 nvarchar(200), @staticitemavgvalue1 float, @staticitemvalue1 float, @staticbaseunitqty1 float,
    @fyid int, @location int, @masterunit decimal(18, 6), @mastermargin decimal(18, 6), @marginamnt decimal(18, 6),
    @type nvarchar(20), @avgcost float, @avgcost1 float, @Date datetime
AS
BEGIN
    IF EXISTS (SELECT id FROM Tbl_itembalance WHERE Itemid = @itemid AND Location = 1 AND fyid = @fyid)
        UPDATE Tbl_itembalance SET Stock = @balstk, stkinbaseunt = @staticbaseunitqty, value = @staticitemvalue,
            avgcostunit = @avgcost, Avg_cost = @staticitemavgvalue, ModifiedDate = @Date
        WHERE Itemid = @itemid AND Location = 1 AND fyid = @fyid
    ELSE
        INSERT INTO Tbl_itembalance (Itemid, Location, fyid, Stock, stkinbaseunt, value, avgcostunit, Avg_cost, ModifiedDate)
        VALUES (@itemid, 1, @fyid, @balstk, @staticbaseunitqty, @staticitemvalue, @avgcost, @staticitemavgvalue, @Date)
    IF @location <> 1
    BEGIN
        IF EXISTS (SELECT id FROM Tbl_itembalance WHERE Itemid = @itemid AND Location = @location AND fyid = @fyid)
            UPDATE Tbl_itembalance SET Stock = @balstk1, stkinbaseunt = @staticbaseunitqty1, value = @staticitemvalue1,
                avgcostunit = @avgcost1, Avg_cost = @staticitemavgvalue1, ModifiedDate = @Date
            WHERE Itemid = @itemid AND Location = @location AND fyid = @fyid
        ELSE
            INSERT INTO Tbl_itembalance (Itemid, Location, fyid, Stock, stkinbaseunt, value, avgcostunit, Avg_cost, ModifiedDate)
            VALUES (@itemid, @location, @fyid, @balstk1, @staticbaseunitqty1, @staticitemvalue1, @avgcost1, @staticitemavgvalue1, @Date)
    END
END
GO

-- An item's stock figures from its movements, in base units, as Module.closingstk reads them:
-- 0 quantity received (less purchase returns), 1 balance, 2 cost of what was received, for the
-- whole company; 3, 4 and 5 the same for one location.
CREATE PROCEDURE calcpqtytotqty
    @itemid int, @fyid int, @location int
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @received float
    DECLARE @preturn float
    DECLARE @issued float
    DECLARE @added float
    DECLARE @cost float
    DECLARE @costreturn float
    DECLARE @received1 float
    DECLARE @preturn1 float
    DECLARE @issued1 float
    DECLARE @added1 float
    DECLARE @cost1 float
    DECLARE @costreturn1 float

    SELECT @received = ISNULL(SUM(baseqty), 0), @cost = ISNULL(SUM(amount), 0) FROM Tbl_itemtransactionlog
    WHERE item = @itemid AND fyid = @fyid AND cancelsts = '' AND qty > 0
        AND (Trans_type = 'Purchase' OR Trans_type = 'Opening Stock' OR Trans_type = 'Internal Transfer')
    SELECT @preturn = ISNULL(SUM(baseqty), 0), @costreturn = ISNULL(SUM(amount), 0) FROM Tbl_itemtransactionlog
    WHERE item = @itemid AND fyid = @fyid AND cancelsts = '' AND Trans_type = 'Purchase Return'
    SELECT @issued = ISNULL(SUM(baseqty), 0) FROM Tbl_itemtransactionlog
    WHERE item = @itemid AND fyid = @fyid AND cancelsts = '' AND Trans_type = 'Sale'
    SELECT @added = ISNULL(SUM(baseqty), 0) FROM Tbl_itemtransactionlog
    WHERE item = @itemid AND fyid = @fyid AND cancelsts = ''
        AND (Trans_type = 'Sales Return' OR Trans_type = 'Stock Adjustment' OR (Trans_type = 'Internal Transfer' AND qty < 0))

    SELECT @received1 = ISNULL(SUM(baseqty), 0), @cost1 = ISNULL(SUM(amount), 0) FROM Tbl_itemtransactionlog
    WHERE item = @itemid AND fyid = @fyid AND location = @location AND cancelsts = '' AND qty > 0
        AND (Trans_type = 'Purchase' OR Trans_type = 'Opening Stock' OR Trans_type = 'Internal Transfer')
    SELECT @preturn1 = ISNULL(SUM(baseqty), 0), @costreturn1 = ISNULL(SUM(amount), 0) FROM Tbl_itemtransactionlog
    WHERE item = @itemid AND fyid = @fyid AND location = @location AND cancelsts = '' AND Trans_type = 'Purchase Return'
    SELECT @issued1 = ISNULL(SUM(baseqty), 0) FROM Tbl_itemtransactionlog
    WHERE item = @itemid AND fyid = @fyid AND location = @location AND cancelsts = '' AND Trans_type = 'Sale'
    SELECT @added1 = ISNULL(SUM(baseqty), 0) FROM Tbl_itemtransactionlog
    WHERE item = @itemid AND fyid = @fyid AND location = @location AND cancelsts = ''
        AND (Trans_type = 'Sales Return' OR Trans_type = 'Stock Adjustment' OR (Trans_type = 'Internal Transfer' AND qty < 0))

    SELECT @received - @preturn AS avgqty, @received - @preturn - @issued + @added AS balance, @cost - @costreturn AS cost,
        @received1 - @preturn1 AS avgqty1, @received1 - @preturn1 - @issued1 + @added1 AS balance1, @cost1 - @costreturn1 AS cost1
END
GO

-- Puts a bill sundry (charge) on a transaction (flg 'INSERT') or removes a transaction's
-- sundries (flg 'DELETE').
CREATE PROCEDURE insert_billsundry
    @billno nvarchar(50), @name int, @amnt float, @p_s nvarchar(5), @flg nvarchar(20), @transactionid int
AS
BEGIN
    IF @flg = 'INSERT'
        INSERT INTO Tbl_billsundry (billno, name, amount, p_s, transactionid) VALUES (@billno, @name, @amnt, @p_s, @transactionid)
    ELSE IF @flg = 'DELETE'
        DELETE FROM Tbl_billsundry WHERE transactionid = @transactionid AND p_s = @p_s
END
GO

-- ===================================================================== setup rows

INSERT INTO Currencymaster (Id, CurrencyName, currencyunit, Currencysymbol) VALUES (1, 'Dirham', 'Fils', 'AED')
GO
INSERT INTO TblCompany (id, print_name, Address, TRN, Tel, Mob, country, decimalno, c_name)
VALUES (1, 'My Company', 'Main Street', '', '', '', 'United Arab Emirates', 2, 1)
GO
INSERT INTO Tbl_location (LocationId, Company, Address) VALUES (1, 'My Company', 'Head Office')
INSERT INTO Tbl_location (LocationId, Company, Address) VALUES (2, 'My Company', 'Main Street')
GO
INSERT INTO restoconfig (categorysts, inhousests, itemsts, employeests, negstkmsg, printcopies, noofiteminprint,
    creditcustomersign, creditbalance, companysts, Unit, logo)
VALUES ('True', 'True', 'True', 'True', 'Yes', 1, 'No', 'Yes', 'No', 'True', 'No', NULL)
GO
INSERT INTO Tbl_configuration (defaultsaleprice, enableweihtscale, roundoffenable) VALUES ('VAT Inclusive', 'Disable', 'Disable')
GO
-- No weighing-scale barcodes (Home reads this row when a scanned code is no item).
INSERT INTO weighingbarcodesettings (identitycode, weightdigits, pricedigits, totaldigits, identitycode2, weightdigits2, pricedigits2, totaldigits2) VALUES ('', 0, 0, 0, '', 0, 0, 0)
GO
INSERT INTO Tbl_printersettings (PRINTER, preview) VALUES ('PDF', 'False')
GO
INSERT INTO LanguagePOs VALUES (N'بحث المنتج', N'عميل جديد', N'حذف الصنف(F8)', N'خصم الفاتورة(F7)', N'خصم الصنف(F6)',
    N'مرتجع(F5)', N'الحساب الداخلي', N'إدخال القسائم', N'الإعدادات', N'التقارير', N'مرتجع مقابل', N'تسوية',
    N'إغلاق الصندوق', N'تسجيل الخروج', N'طباعة', N'مسح', N'إدخال', N'الوحدة', N'القائمة', N'الكمية (F1)',
    N'السعر (F2)', N'بحث', N'درج النقود', N'استدعاء(F3)', N'تعليق(F4)', N'إلغاء', N'رقم الفاتورة',
    N'تاريخ الفاتورة', N'سلسلة الفواتير', N'العميل', N'الرمز', N'الموظف', N'المبلغ', N'الخصم', N'القيمة الصافية',
    N'مبلغ الضريبة', N'المجموع', N'التقريب', N'المبلغ الصافي', N'المبلغ المتبقي', N'المجموع الكلي', N'إغلاق',
    N'نعم', N'لا', N'الاسم', N'المبلغ المدفوع', N'دفع', N'شامل الضريبة', N'الرسوم')
GO

-- The login: user admin, password 1234 (id 2 is the administrator qtnpassword accepts).
INSERT INTO Tbl_user (id, user_name, pwd, ACTIVE, location, Discount, Salesseries, Counter, isdayend)
VALUES (2, 'admin', '1234', 'Active', 2, 0, 1, 1, 'True')
GO
-- User 2's privileges are the set the privilege screen starts other users from.
INSERT INTO posprivillage (id, sts, userid, name) VALUES (1, 'YES', 2, 'Price Change')
INSERT INTO posprivillage (id, sts, userid, name) VALUES (2, 'YES', 2, 'Item Discount')
INSERT INTO posprivillage (id, sts, userid, name) VALUES (3, 'YES', 2, 'Bill Discount')
INSERT INTO posprivillage (id, sts, userid, name) VALUES (4, 'YES', 2, 'New Customer')
INSERT INTO posprivillage (id, sts, userid, name) VALUES (5, 'YES', 2, 'Inhouse Account')
INSERT INTO posprivillage (id, sts, userid, name) VALUES (6, 'YES', 2, 'Voucher Entry')
INSERT INTO posprivillage (id, sts, userid, name) VALUES (7, 'YES', 2, 'Settings')
INSERT INTO posprivillage (id, sts, userid, name) VALUES (9, 'YES', 2, 'Cancel Bill')
INSERT INTO posprivillage (id, sts, userid, name) VALUES (10, 'YES', 2, 'Report')
INSERT INTO posprivillage (id, sts, userid, name) VALUES (11, 'YES', 2, 'Cash Drawer')
INSERT INTO posprivillage (id, sts, userid, name) VALUES (12, 'YES', 2, 'Hold Bill')
INSERT INTO posprivillage (id, sts, userid, name) VALUES (13, 'YES', 2, 'Unit Change')
INSERT INTO posprivillage (id, sts, userid, name) VALUES (14, 'YES', 2, 'Item Void')
INSERT INTO posprivillage (id, sts, userid, name) VALUES (15, 'YES', 2, 'Return')
INSERT INTO posprivillage (id, sts, userid, name) VALUES (16, 'YES', 2, 'Return Against')
GO
-- A cashier, user cashier, password 5678: the user the privilege screen lists (it leaves out ids
-- 1 and 2), with the administrator's privileges until they are set there.
INSERT INTO Tbl_user (id, user_name, pwd, ACTIVE, location, Discount, Salesseries, Counter, isdayend)
VALUES (3, 'cashier', '5678', 'Active', 2, 0, 1, 1, 'False')
GO
INSERT INTO posprivillage (id, sts, userid, name) SELECT id, sts, 3, name FROM posprivillage WHERE userid = 2
GO
-- Series 1 numbers the sales, series 5 the sales returns (Home uses 5 for returns).
INSERT INTO Tbl_Voucher_Series (id, name, TransType, Prefix, startNum) VALUES ('1', 'Sales', 'Sale', '', '1')
INSERT INTO Tbl_Voucher_Series (id, name, TransType, Prefix, startNum) VALUES ('5', 'Sales Return', 'Sales Return', 'SR', '1')
GO
INSERT INTO countersettings (id, counter) VALUES ('1', 'Counter 1')
GO
INSERT INTO Tbl_employee (Id, Name, code) VALUES (1, 'None', '0')
INSERT INTO Tbl_employee (Id, Name, code) VALUES (2, 'Staff', 'E01')
GO

INSERT INTO tblaccount_grp (id, name, under_grp, primary_grp) VALUES (1, 'Assets', NULL, 'N')
INSERT INTO tblaccount_grp (id, name, under_grp, primary_grp) VALUES (3, 'Liabilities', NULL, 'N')
INSERT INTO tblaccount_grp (id, name, under_grp, primary_grp) VALUES (9, 'Income', NULL, 'N')
INSERT INTO tblaccount_grp (id, name, under_grp, primary_grp) VALUES (11, 'Cash-in-Hand', 1, 'N')
INSERT INTO tblaccount_grp (id, name, under_grp, primary_grp) VALUES (13, 'Bank Accounts', 1, 'N')
INSERT INTO tblaccount_grp (id, name, under_grp, primary_grp) VALUES (14, 'Duties & Taxes', 3, 'N')
INSERT INTO tblaccount_grp (id, name, under_grp, primary_grp) VALUES (16, 'Indirect Incomes', 9, 'N')
INSERT INTO tblaccount_grp (id, name, under_grp, primary_grp) VALUES (23, 'Sales Accounts', 9, 'N')
INSERT INTO tblaccount_grp (id, name, under_grp, primary_grp) VALUES (26, 'Sundry Debtors', 1, 'N')
GO
-- The ledgers the program names by id: cash 6, card 7, round off 31, sales 34, delivery
-- charges 41, VAT 47, sales return 49, 52 the cash customer a new bill starts with, and 53 the
-- post-dated cheques received, which Receipts debits beside cash and bank. New accounts follow.
INSERT INTO tblAccounts (id, name, print_name, grp, p_id, cust_vend) VALUES (6, 'CASH', 'CASH', 11, 1, '')
INSERT INTO tblAccounts (id, name, print_name, grp, p_id, cust_vend) VALUES (7, 'CARD', 'CARD', 13, 1, '')
INSERT INTO tblAccounts (id, name, print_name, grp, p_id, cust_vend) VALUES (31, 'ROUND OFF', 'ROUND OFF', 16, 9, '')
INSERT INTO tblAccounts (id, name, print_name, grp, p_id, cust_vend) VALUES (34, 'SALES', 'SALES', 23, 9, '')
INSERT INTO tblAccounts (id, name, print_name, grp, p_id, cust_vend) VALUES (41, 'DELIVERY CHARGES', 'DELIVERY CHARGES', 16, 9, '')
INSERT INTO tblAccounts (id, name, print_name, grp, p_id, cust_vend) VALUES (47, 'VAT', 'VAT', 14, 3, '')
INSERT INTO tblAccounts (id, name, print_name, grp, p_id, cust_vend) VALUES (49, 'SALES RETURN', 'SALES RETURN', 23, 9, '')
INSERT INTO tblAccounts (id, name, print_name, grp, p_id, cust_vend) VALUES (52, 'CASH CUSTOMER', 'CASH CUSTOMER', 26, 1, 'Customer')
INSERT INTO tblAccounts (id, name, print_name, grp, p_id, cust_vend) VALUES (53, 'PDC RECEIVABLE', 'PDC RECEIVABLE', 1, 1, '')
GO
INSERT INTO custdetails (custid, Code) VALUES (52, 'CASH')
GO
-- Pay modes: 3 marks a bill paid in more than one mode and gets no button; credit (2) posts to
-- the customer.
INSERT INTO tbl_paymod_master (Id, Name, Post_Ledger_id) VALUES (1, 'CASH', 6)
INSERT INTO tbl_paymod_master (Id, Name, Post_Ledger_id) VALUES (2, 'CREDIT', 0)
INSERT INTO tbl_paymod_master (Id, Name, Post_Ledger_id) VALUES (3, 'MULTIPAYMODE', 0)
INSERT INTO tbl_paymod_master (Id, Name, Post_Ledger_id) VALUES (4, 'CARD', 7)
GO
INSERT INTO Tbl_billsundrymaster (id, name, Sale_purchase, ledgerid) VALUES (1, 'Delivery Charge', 'Sale', 41)
GO

INSERT INTO tbl_unit (UnitId, unitName, unitSymbol, parentId, Value, Type, unitdata, unitsymboldata) VALUES (1, 'Pieces', 'PCS', 1, 1, 'S', '1', 'PCS')
INSERT INTO tbl_unit (UnitId, unitName, unitSymbol, parentId, Value, Type, unitdata, unitsymboldata) VALUES (2, 'Kilogram', 'KG', 2, 1, 'S', '1', 'KG')
GO
INSERT INTO tbl_tax_master (Id, Name, Value) VALUES (1, 'VAT 0%', 0)
INSERT INTO tbl_tax_master (Id, Name, Value) VALUES (2, 'VAT 5%', 5)
GO
INSERT INTO item_category (Id, Name) VALUES (1, 'None')
INSERT INTO item_category (Id, Name) VALUES (2, 'General')
INSERT INTO item_category (Id, Name) VALUES (3, 'Grocery')
GO
INSERT INTO ListCategory (id, name) VALUES (3, 'Grocery')
GO
INSERT INTO item_company (Id, Name) VALUES (1, 'None')
INSERT INTO item_company (Id, Name) VALUES (2, 'Local')
GO
INSERT INTO tbl_item_sub_cat (Id, Name, Under) VALUES (1, 'None', 1)
GO
INSERT INTO tblitem_group (Id, Name) VALUES (1, 'None')
GO
-- A few items with 100 of each in stock at the branch (location 2) and in the company total
-- (location 1), and the opening stock movements that figure comes from.
INSERT INTO tbl_item_master (Id, Name, Code, barcode, arabic_name, unit, vatincl, vatexcl, salemrp, sales_vat, purchase_vat, landing_cost, floor, category, COMPANY, sub_category, grp)
VALUES (1, 'Mineral Water 500ml', '1001', '6291001000011', N'مياه معدنية', 1, 1.05, 1, 1.05, 2, 2, 0.5, 'N', 3, 2, 1, 1)
INSERT INTO tbl_item_master (Id, Name, Code, barcode, arabic_name, unit, vatincl, vatexcl, salemrp, sales_vat, purchase_vat, landing_cost, floor, category, COMPANY, sub_category, grp)
VALUES (2, 'Bread Loaf', '1002', '6291001000028', N'خبز', 1, 4.2, 4, 4.2, 2, 2, 3, 'N', 3, 2, 1, 1)
INSERT INTO tbl_item_master (Id, Name, Code, barcode, arabic_name, unit, vatincl, vatexcl, salemrp, sales_vat, purchase_vat, landing_cost, floor, category, COMPANY, sub_category, grp)
VALUES (3, 'Milk 1L', '1003', '6291001000035', N'حليب', 1, 6.3, 6, 6.3, 2, 2, 4.5, 'N', 3, 2, 1, 1)
INSERT INTO tbl_item_master (Id, Name, Code, barcode, arabic_name, unit, vatincl, vatexcl, salemrp, sales_vat, purchase_vat, landing_cost, floor, category, COMPANY, sub_category, grp)
VALUES (4, 'Rice', '1004', '6291001000042', N'أرز', 2, 8.4, 8, 8.4, 2, 2, 6, 'N', 3, 2, 1, 1)
GO
INSERT INTO Tbl_itembalance (Itemid, Location, fyid, Stock, stkinbaseunt, value, avgcostunit, Avg_cost, ModifiedDate) VALUES (1, 1, 1, '100 PCS', 100, 50, 0.5, 0.5, '2026-01-01')
INSERT INTO Tbl_itembalance (Itemid, Location, fyid, Stock, stkinbaseunt, value, avgcostunit, Avg_cost, ModifiedDate) VALUES (1, 2, 1, '100 PCS', 100, 50, 0.5, 0.5, '2026-01-01')
INSERT INTO Tbl_itembalance (Itemid, Location, fyid, Stock, stkinbaseunt, value, avgcostunit, Avg_cost, ModifiedDate) VALUES (2, 1, 1, '100 PCS', 100, 300, 3, 3, '2026-01-01')
INSERT INTO Tbl_itembalance (Itemid, Location, fyid, Stock, stkinbaseunt, value, avgcostunit, Avg_cost, ModifiedDate) VALUES (2, 2, 1, '100 PCS', 100, 300, 3, 3, '2026-01-01')
INSERT INTO Tbl_itembalance (Itemid, Location, fyid, Stock, stkinbaseunt, value, avgcostunit, Avg_cost, ModifiedDate) VALUES (3, 1, 1, '100 PCS', 100, 450, 4.5, 4.5, '2026-01-01')
INSERT INTO Tbl_itembalance (Itemid, Location, fyid, Stock, stkinbaseunt, value, avgcostunit, Avg_cost, ModifiedDate) VALUES (3, 2, 1, '100 PCS', 100, 450, 4.5, 4.5, '2026-01-01')
INSERT INTO Tbl_itembalance (Itemid, Location, fyid, Stock, stkinbaseunt, value, avgcostunit, Avg_cost, ModifiedDate) VALUES (4, 1, 1, '100 KG', 100, 600, 6, 6, '2026-01-01')
INSERT INTO Tbl_itembalance (Itemid, Location, fyid, Stock, stkinbaseunt, value, avgcostunit, Avg_cost, ModifiedDate) VALUES (4, 2, 1, '100 KG', 100, 600, 6, 6, '2026-01-01')
GO
INSERT INTO Tbl_itemtransactionlog (Trans_type, item, unit, qty, price, amount, batch, exp_date, packdate, date, vchno, Transaction_id, location, baseqty, cancelsts, fyid, seriesid)
VALUES ('Opening Stock', 1, 1, 100, 0.5, 50, '', NULL, '', '2026-01-01', '0', 0, 2, 100, '', 1, 0)
INSERT INTO Tbl_itemtransactionlog (Trans_type, item, unit, qty, price, amount, batch, exp_date, packdate, date, vchno, Transaction_id, location, baseqty, cancelsts, fyid, seriesid)
VALUES ('Opening Stock', 2, 1, 100, 3, 300, '', NULL, '', '2026-01-01', '0', 0, 2, 100, '', 1, 0)
INSERT INTO Tbl_itemtransactionlog (Trans_type, item, unit, qty, price, amount, batch, exp_date, packdate, date, vchno, Transaction_id, location, baseqty, cancelsts, fyid, seriesid)
VALUES ('Opening Stock', 3, 1, 100, 4.5, 450, '', NULL, '', '2026-01-01', '0', 0, 2, 100, '', 1, 0)
INSERT INTO Tbl_itemtransactionlog (Trans_type, item, unit, qty, price, amount, batch, exp_date, packdate, date, vchno, Transaction_id, location, baseqty, cancelsts, fyid, seriesid)
VALUES ('Opening Stock', 4, 2, 100, 6, 600, '', NULL, '', '2026-01-01', '0', 0, 2, 100, '', 1, 0)
GO
