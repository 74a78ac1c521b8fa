-- AP103's tables for PostgreSQL: the columns that the program's SQL names.
CREATE TABLE MENUTYPE (
    RNo serial PRIMARY KEY,
    TypeNo numeric,
    TypeName text DEFAULT '',
    Price1Cap text DEFAULT '',
    Price2Cap text DEFAULT '',
    Price3Cap text DEFAULT '',
    Discount numeric,
    Remark text DEFAULT '',
    FileDate timestamp,
    UpdDate timestamp
);

CREATE TABLE MENUITEM (
    RNo serial PRIMARY KEY,
    TypeNo numeric,
    ItemNo numeric,
    ItemName text DEFAULT '',
    ItemType text DEFAULT '',
    Price1 numeric,
    Price2 numeric,
    Price3 numeric,
    Price4 numeric,
    Price5 numeric,
    KPtype text DEFAULT '',
    OpenCode text DEFAULT '',
    ImgFile text DEFAULT '',
    ItemCode text DEFAULT '',
    AvailQty numeric,
    AvailTime text DEFAULT '',
    CtrlFlag text DEFAULT '',
    Remark text DEFAULT '',
    FileDate timestamp,
    UpdDate timestamp
);

CREATE TABLE MENUNOTE (
    RNo serial PRIMARY KEY,
    TypeNo numeric,
    ListNo numeric,
    ItemNote text DEFAULT '',
    Remark text DEFAULT '',
    FileDate timestamp,
    UpdDate timestamp
);

CREATE TABLE ORDERH (
    RNo serial PRIMARY KEY,
    OPDate timestamp,
    OrderPID text DEFAULT '',
    OrderDate timestamp,
    AreaNo numeric,
    TblNo numeric,
    TblName text DEFAULT '',
    TblSeq numeric,
    OrderAmt numeric,
    CheckNo text DEFAULT '',
    BillTime text DEFAULT '',
    CustTotal numeric,
    CustCount01 text DEFAULT '',
    CustCount02 text DEFAULT '',
    CustCount03 text DEFAULT '',
    CustCount04 text DEFAULT '',
    ServID text DEFAULT '',
    UserID text DEFAULT '',
    Remark text DEFAULT '',
    POSID text DEFAULT '',
    StoreID text DEFAULT '',
    FileDate timestamp,
    UpdDate timestamp
);

CREATE TABLE xxPARAM (
    ParamID text,
    ParamValue text DEFAULT '',
    FileDate timestamp,
    UpdDate timestamp
);
