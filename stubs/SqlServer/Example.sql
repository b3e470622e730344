-- An example master (MST_PK 1) for vertical 2: Start MasterTemplate with master id 1, vertical id 2.
INSERT INTO getMasterAttributes VALUES
    (1, 0, 1, 'ITEM_UNIT', 'Unit', 'LOV', 10, '1~Nos,2~Box', 0, NULL),
    (1, 2, 2, 'ITEM_CODE', 'Item code', 'Text', 20, NULL, 1, ''),
    (1, 3, 3, 'ITEM_SHADE', 'Shade', 'Text', 30, NULL, 0, NULL),
    (1, 0, 4, 'COMPANY_FK', 'Company name', 'Number', 10, NULL, 1, NULL),
    (1, 0, 5, 'DIVISION_FK', 'Division name', 'Number', 10, NULL, 1, NULL),
    (1, 0, 6, 'ITEM_STOCK', 'Current Stock', 'Number', 10, NULL, 0, NULL),
    (1, 0, 7, 'ITEM_ADD_DATE', 'Added on', 'Date', 10, NULL, 0, 'get_add_date()'),
    (1, 0, 8, 'MIH_CATEGORY_1', 'Category 1', 'LOV', 50, NULL, 0, NULL),
    (1, 0, 9, 'MIH_CATEGORY_2', 'Category 2', 'LOV', 50, NULL, 0, NULL);
INSERT INTO med_category_hdr VALUES
    (2, 'MIH_CATEGORY_1', 'Brand', 'Y'),
    (2, 'MIH_CATEGORY_2', 'Group', 'N');
