-- The tables that frmMain reads, with only the columns its query uses.
CREATE TABLE getMasterAttributes (
    MST_PK int NOT NULL,
    VERT_FK int NOT NULL,
    Attrib_pk int NOT NULL PRIMARY KEY,
    Col_name varchar(100) NOT NULL,
    Col_caption varchar(100),
    Col_displaytype varchar(50),
    col_length int,
    Col_listItems varchar(1000),
    Col_Cant_Hide int NOT NULL,
    Col_defa varchar(100)
);
CREATE TABLE med_category_hdr (
    mch_type_code int NOT NULL,
    mch_cat_aname varchar(100) NOT NULL,
    mch_cat_display_name varchar(100),
    mch_cat_enabled char(1) NOT NULL
);
