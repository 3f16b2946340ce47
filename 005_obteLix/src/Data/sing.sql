-- The program's database (Data\sing.add), as a SQLite script: the Advantage provider's stand-in
-- (stubs/Advantage.Data.Provider) creates a missing sing.add from this file. Every table and
-- column that the program's SQL, data rows and bindings use; then the rows that the start needs.
-- Dates and times are kept as the program's texts, logical fields as 0/1 (BOOLEAN where the code reads
-- the value back as True/False), amounts as DOUBLE
-- (Mono.Data.Sqlite reads a column declared REAL as Single).

CREATE TABLE ap_ChartOfAccounts (
  id INTEGER PRIMARY KEY AUTOINCREMENT,
  quickbooks_id TEXT,
  ap_Active INTEGER,
  ap_AccountName TEXT,
  ap_AccountFullName TEXT,
  ap_Description TEXT,
  ap_Balance DOUBLE,
  ap_TypeName TEXT,
  ap_TypeId INTEGER,
  ap_TaxLineName TEXT,
  ap_TaxLineId INTEGER,
  ap_AccountType_Setting INTEGER,
  ap_GLMapping TEXT,
  ap_Note TEXT
);
CREATE TABLE ap_ChartOfAccounts_TaxLine (
  id INTEGER PRIMARY KEY AUTOINCREMENT,
  ap_TaxId TEXT,
  ap_TaxName TEXT,
  ap_Active INTEGER
);
CREATE TABLE ap_ChartOfAccounts_Type (
  id INTEGER PRIMARY KEY AUTOINCREMENT,
  ap_AccountType TEXT,
  ap_QBMapName TEXT,
  ap_Active INTEGER
);
CREATE TABLE ap_ItemType (
  id INTEGER PRIMARY KEY,
  ap_Description TEXT
);
CREATE TABLE Appointment (
  appointment_guid TEXT,
  cust_id INTEGER,
  quote_id TEXT,
  employee_id INTEGER,
  provider_guid TEXT,
  start_date TEXT,
  start_time TEXT,
  time_stamp TEXT,
  length INTEGER,
  subject TEXT,
  text TEXT,
  notes TEXT,
  visible INTEGER,
  priority INTEGER,
  maxlength INTEGER,
  minlength INTEGER,
  alarm_allow_open INTEGER,
  alarm_allow_snooze INTEGER,
  alarm_is_armed INTEGER,
  alarm_reminder INTEGER,
  isflagged INTEGER
);
CREATE TABLE ref_AddressType (
  id INTEGER PRIMARY KEY,
  description TEXT
);
CREATE TABLE ref_ebay_counter (
  id INTEGER PRIMARY KEY,
  sDescription TEXT
);
-- The eBay item window's lists (frmEbay.msBindCombos); a duration's id is its days, as a listing sends it.
INSERT INTO ref_ebay_counter (id, sDescription) VALUES (0, 'No counter'), (1, 'Basic style'), (2, 'Retro style'), (3, 'Hidden');
CREATE TABLE ref_ebay_duration (
  id INTEGER PRIMARY KEY,
  sDescription TEXT
);
INSERT INTO ref_ebay_duration (id, sDescription) VALUES (1, '1 day'), (3, '3 days'), (5, '5 days'), (7, '7 days'), (10, '10 days');
CREATE TABLE ref_ebay_gallery_picture (
  id INTEGER PRIMARY KEY,
  sDescription TEXT
);
INSERT INTO ref_ebay_gallery_picture (id, sDescription) VALUES (0, 'None'), (1, 'Gallery'), (2, 'Featured in Gallery');
CREATE TABLE ref_ebay_picture_services (
  id INTEGER PRIMARY KEY,
  sDescription TEXT
);
INSERT INTO ref_ebay_picture_services (id, sDescription) VALUES (0, 'None'), (1, 'Standard'), (2, 'Supersize');
CREATE TABLE ref_ebay_ship_insurance (
  id INTEGER PRIMARY KEY,
  sDescription TEXT
);
INSERT INTO ref_ebay_ship_insurance (id, sDescription) VALUES (0, 'Not offered'), (1, 'Optional'), (2, 'Required'), (3, 'Included in shipping and handling');
CREATE TABLE refContactMethod (
  id INTEGER PRIMARY KEY,
  description TEXT
);
CREATE TABLE refContactStage (
  id INTEGER PRIMARY KEY,
  sDescription TEXT,
  nActive INTEGER
);
CREATE TABLE refContactStatus (
  id INTEGER PRIMARY KEY,
  sDescription TEXT,
  nActive INTEGER
);
CREATE TABLE refContactType (
  id INTEGER PRIMARY KEY,
  description TEXT
);
CREATE TABLE refCountry (
  id INTEGER PRIMARY KEY,
  sDescription TEXT
);
INSERT INTO refCountry (id, sDescription) VALUES (1, 'United States'), (2, 'Canada'), (3, 'United Kingdom'), (4, 'Australia');
CREATE TABLE refCustomerCategory (
  id INTEGER PRIMARY KEY,
  custcat_name TEXT,
  active INTEGER
);
CREATE TABLE refCustomerCompany (
  id INTEGER PRIMARY KEY AUTOINCREMENT,
  sDescription TEXT,
  nActive INTEGER
);
CREATE TABLE refCustomerGroupings (
  id INTEGER PRIMARY KEY AUTOINCREMENT,
  sDescription TEXT,
  nActive INTEGER
);
CREATE TABLE refCustomerSubCategory (
  id INTEGER PRIMARY KEY,
  custcat_id INTEGER,
  custsubcat_name TEXT,
  active INTEGER
);
CREATE TABLE refEmailMappings (
  id INTEGER PRIMARY KEY,
  field_name TEXT,
  field_desc TEXT,
  nActive INTEGER,
  db_field TEXT
);
CREATE TABLE refFTP (
  nUser_id INTEGER,
  sFTP TEXT,
  sUSER TEXT,
  sPASS TEXT,
  sFOLDER TEXT
);
CREATE TABLE refHistory (
  active INTEGER,
  id INTEGER PRIMARY KEY,
  sDescription TEXT,
  sType TEXT
);
CREATE TABLE refInvDefined (
  id INTEGER PRIMARY KEY,
  description TEXT
);
CREATE TABLE refInvDefined_General (
  id INTEGER PRIMARY KEY,
  description TEXT,
  active INTEGER
);
CREATE TABLE refInventoryCategory (
  id INTEGER PRIMARY KEY,
  cat_name TEXT,
  nRank INTEGER,
  nTop INTEGER,
  nActive INTEGER,
  quickbooks_id TEXT
);
CREATE TABLE refInventoryCondition (
  id INTEGER PRIMARY KEY,
  short_name TEXT,
  desc_condition TEXT
);
CREATE TABLE refInventoryLocation (
  id INTEGER PRIMARY KEY,
  desc_location TEXT
);
CREATE TABLE refInventorySpecTemplates (
  id INTEGER PRIMARY KEY,
  inv_description TEXT,
  inv_spec TEXT,
  nActive INTEGER
);
CREATE TABLE refInventoryStatus (
  id INTEGER PRIMARY KEY,
  short_name TEXT,
  desc_status TEXT
);
CREATE TABLE refInventorySubCategory (
  id INTEGER PRIMARY KEY,
  invcat_id INTEGER,
  invsubcat_name TEXT,
  nActive INTEGER,
  quickbooks_id TEXT
);
CREATE TABLE refInvoiceShip (
  id INTEGER PRIMARY KEY,
  sDescription TEXT,
  quickbooks_id TEXT
);
INSERT INTO refInvoiceShip (id, sDescription) VALUES (1, 'UPS Ground');
CREATE TABLE refInvoiceTerms (
  id INTEGER PRIMARY KEY,
  sDescription TEXT,
  quickbooks_id TEXT
);
INSERT INTO refInvoiceTerms (id, sDescription) VALUES (1, 'Net 30');
CREATE TABLE refIP (
  id INTEGER PRIMARY KEY,
  sWin_UserName TEXT,
  sWin_DataFolder TEXT,
  sWin_DataDescription TEXT,
  sINTERNET_IP TEXT,
  sINTERNET_FOLDER TEXT,
  sINTERNET_PORT TEXT
);
CREATE TABLE refNamePrefix (
  id INTEGER PRIMARY KEY,
  description TEXT
);
CREATE TABLE refOffline (
  id INTEGER PRIMARY KEY,
  sTableName TEXT,
  sOnline_Description TEXT,
  sOnline_Key TEXT,
  sForeign_Key TEXT,
  nParent INTEGER,
  nChild INTEGER,
  sOnline INTEGER
);
INSERT INTO refOffline (id, sTableName, sOnline_Description, sOnline_Key, sForeign_Key, nParent, nChild, sOnline) VALUES
  (1, 'tbClientInfo', 'Customers', 'id', '', 2, 0, 1),
  (2, 'tbInventory', 'Inventory', 'id', '', 1, 0, 1);
CREATE TABLE refQuote (
  id INTEGER PRIMARY KEY,
  sDescription TEXT,
  sTag TEXT,
  sType TEXT,
  sTable TEXT,
  sField TEXT,
  nActive INTEGER
);
CREATE TABLE refQuoteForecastPercent (
  id INTEGER PRIMARY KEY,
  desc_percent TEXT
);
CREATE TABLE refQuoteMax_Mask (
  nMax INTEGER,
  sMask TEXT
);
CREATE TABLE refQuotePriceLabels (
  id INTEGER PRIMARY KEY,
  sFieldName TEXT,
  sPriceDescription TEXT
);
CREATE TABLE refQuotePriceMods (
  id INTEGER PRIMARY KEY,
  sPriceDescription TEXT,
  nPriceDiscount DOUBLE,
  nCalc INTEGER
);
CREATE TABLE refQuoteStatus (
  id INTEGER PRIMARY KEY,
  desc_status TEXT
);
CREATE TABLE refQuoteTemplate (
  id INTEGER PRIMARY KEY,
  sDescription TEXT,
  sType TEXT,
  nActive INTEGER,
  bDEFAULT INTEGER,
  bLocked INTEGER,
  bEMBED INTEGER,
  sEmbedLink TEXT,
  sHTML TEXT,
  pictLogo BLOB,
  sQuoteCompany TEXT,
  sQuoteAddress TEXT,
  sQuoteCity TEXT,
  sQuoteState TEXT,
  sQuoteZip TEXT,
  sQuotePhone TEXT,
  sQuoteFax TEXT,
  sQuoteEmail TEXT,
  sQuoteWebsite TEXT,
  sQuoteHeaderComment TEXT,
  sQuoteFooterComment TEXT,
  sQuoteSignature TEXT
);
CREATE TABLE refRegion (
  id INTEGER PRIMARY KEY,
  sDescription TEXT
);
INSERT INTO refRegion (id, sDescription) VALUES (0, 'None');
CREATE TABLE refREPORT_GROUPS (
  id INTEGER PRIMARY KEY,
  sDescription TEXT,
  nOrder INTEGER
);
CREATE TABLE refREPORTS (
  id INTEGER PRIMARY KEY,
  sREPORTDESCRIPTION TEXT,
  sC1REPORT TEXT,
  sREPORTNAME TEXT,
  nGROUP INTEGER
);
CREATE TABLE refStates (
  id INTEGER PRIMARY KEY,
  address_state TEXT,
  long_description TEXT
);
CREATE TABLE refUserDefined (
  id INTEGER PRIMARY KEY,
  description TEXT
);
CREATE TABLE refUserDefined_General (
  id INTEGER PRIMARY KEY,
  description TEXT,
  active INTEGER
);
CREATE TABLE refzOptions (
  id INTEGER PRIMARY KEY,
  sDescription TEXT
);
CREATE TABLE tbAlter (
  id INTEGER PRIMARY KEY,
  nACTIVE INTEGER,
  sTableName TEXT,
  bENCRYPTED INTEGER,
  sAlterSQL TEXT
);
CREATE TABLE tbClientAddresses2 (
  address_id INTEGER PRIMARY KEY AUTOINCREMENT,
  client_id INTEGER,
  address_line_a TEXT,
  address_line_b TEXT,
  address_city TEXT,
  address_state TEXT,
  address_postalcode TEXT,
  address_country TEXT,
  nType INTEGER
);
CREATE TABLE tbClientBulkEmail (
  bulk_id INTEGER,
  bulk_plain TEXT,
  bulk_html TEXT,
  bulk_attached TEXT
);
CREATE TABLE tbClientCategory (
  client_id INTEGER,
  cat_id INTEGER,
  subcat_id INTEGER
);
CREATE TABLE tbClientEmailMappings (
  id INTEGER PRIMARY KEY AUTOINCREMENT,
  email_map_id INTEGER,
  free_form_text TEXT,
  search_data TEXT,
  user_id INTEGER,
  nActive INTEGER
);
CREATE TABLE tbClientEmails (
  id INTEGER PRIMARY KEY AUTOINCREMENT,
  client_id INTEGER,
  email_address TEXT
);
CREATE TABLE tbClientFiles (
  id INTEGER PRIMARY KEY AUTOINCREMENT,
  client_id INTEGER,
  file_desc TEXT,
  file_name TEXT,
  user_id INTEGER
);
CREATE TABLE tbClientHistory (
  history_id INTEGER PRIMARY KEY AUTOINCREMENT,
  client_id INTEGER,
  employee_id INTEGER,
  quote_id TEXT,
  type_id INTEGER,
  history_title TEXT,
  history_details TEXT,
  remind_date TEXT,
  remind_time TEXT,
  remind_done INTEGER DEFAULT 0,
  admin_datecreated TEXT,
  outlook_id TEXT,
  sName TEXT,
  quote_status TEXT,
  quote_proj_close TEXT,
  quote_forecast_close DOUBLE,
  nExtendPrice DOUBLE,
  bulk_id INTEGER
);
CREATE TABLE tbClientHistory_Archive (
  history_id INTEGER,
  client_id INTEGER,
  employee_id INTEGER,
  quote_id TEXT,
  type_id INTEGER,
  history_title TEXT,
  history_details TEXT,
  remind_date TEXT,
  remind_time TEXT,
  remind_done INTEGER,
  admin_datecreated TEXT,
  outlook_id TEXT,
  sName TEXT,
  quote_status TEXT,
  quote_proj_close TEXT,
  quote_forecast_close DOUBLE,
  nExtendPrice DOUBLE,
  bulk_id INTEGER
);
CREATE TABLE tbClientInfo (
  id INTEGER PRIMARY KEY AUTOINCREMENT,
  nActive INTEGER,
  client_isactive INTEGER,
  orig_client_id TEXT,
  parent_ref TEXT,
  client_name TEXT,
  contact_name TEXT,
  contact_prefix TEXT,
  contact_title TEXT,
  contact_email TEXT,
  contact_website TEXT,
  contact_prefermethod TEXT,
  address_line_a TEXT,
  address_line_b TEXT,
  address_city TEXT,
  address_state TEXT,
  address_postalcode TEXT,
  address_country TEXT,
  contact_phoneNumber TEXT,
  contact_faxNumber TEXT,
  contact_phoneMobile TEXT,
  contact_phonePager TEXT,
  contact_othernumber TEXT,
  contact_type INTEGER,
  contact_type_desc TEXT,
  contact_stage_id INTEGER,
  contact_stage_desc TEXT,
  contact_status_id INTEGER,
  contact_status_desc TEXT,
  contact_salesperson_id INTEGER,
  contact_salesperson_desc TEXT,
  contact_leadsource_id INTEGER,
  contact_leadsource_desc TEXT,
  contact_notes TEXT,
  lastUpdated TEXT,
  lastContactDate TEXT,
  nextContactDate TEXT,
  nextContactTime TEXT,
  ud1 TEXT,
  ud2 TEXT,
  billto_active INTEGER,
  shipto_active INTEGER,
  ship_line_a TEXT,
  ship_line_b TEXT,
  ship_city TEXT,
  ship_state TEXT,
  ship_postalcode TEXT,
  ship_country TEXT,
  nTaxRate DOUBLE,
  employee_id INTEGER,
  quickbooks_id TEXT,
  outlook_id TEXT,
  nQuickReminder INTEGER,
  sOfflineStatus TEXT,
  client_id INTEGER
);
CREATE TABLE tbClientInfo_UD (
  client_id INTEGER,
  ud3 TEXT,
  ud4 TEXT,
  ud5 TEXT,
  ud6 TEXT,
  ud7 TEXT,
  ud8 TEXT,
  ud9 TEXT,
  ud10 TEXT,
  ud11 TEXT,
  ud12 TEXT,
  ud13 TEXT,
  ud14 TEXT,
  ud15 TEXT,
  ud16 TEXT
);
CREATE TABLE tbClientWanted (
  id INTEGER PRIMARY KEY AUTOINCREMENT,
  client_id INTEGER,
  cat_id INTEGER,
  subcat_id INTEGER,
  date_needed TEXT,
  description TEXT,
  sActive INTEGER,
  lastupdated_userid INTEGER
);
CREATE TABLE tbClientWebsites (
  id INTEGER PRIMARY KEY AUTOINCREMENT,
  client_id INTEGER,
  website_address TEXT
);
CREATE TABLE tbEmployees (
  employee_id INTEGER PRIMARY KEY AUTOINCREMENT,
  employee_firstname TEXT,
  employee_lastname TEXT,
  employee_email TEXT,
  employee_title TEXT,
  login_password TEXT,
  admin_isactive INTEGER,
  quickbooks_id TEXT,
  employee_listid TEXT,
  quickbooks_name TEXT,
  quickbooks_shortname TEXT,
  quickbooks_type TEXT
);
CREATE TABLE tbInventory (
  id INTEGER PRIMARY KEY AUTOINCREMENT,
  item_num TEXT,
  description TEXT,
  detail TEXT,
  manufacturer TEXT,
  model TEXT,
  ser_num TEXT,
  notes TEXT,
  cat_id INTEGER,
  cat_name TEXT,
  subcat_id INTEGER,
  condition INTEGER,
  desc_condition TEXT,
  status INTEGER,
  desc_status TEXT,
  sLocWarehouse INTEGER,
  desc_location TEXT,
  item_type INTEGER,
  ap_ChartOfAccountId INTEGER,
  ap_Description TEXT,
  ap_ChartOfAccountGLMap TEXT,
  ap_ChartOfAccountNote TEXT,
  quantity DOUBLE,
  onOrder INTEGER,
  reorderLevel INTEGER,
  leadTime INTEGER,
  price_as_is DOUBLE,
  price_new DOUBLE,
  price_gwc DOUBLE,
  price_recondition DOUBLE,
  price_belsatec DOUBLE,
  purchase_cost DOUBLE,
  purchase_date TEXT,
  soldto_cost DOUBLE,
  soldto_date TEXT,
  cust_soldto TEXT,
  cust_soldto_id INTEGER,
  cust_owner TEXT,
  cust_owner_id INTEGER,
  cust_owner_percent DOUBLE,
  date_listed TEXT,
  invoice_num TEXT,
  lastUpdated TEXT,
  nActive INTEGER,
  website_active INTEGER,
  website_special INTEGER,
  ud1 TEXT,
  ud2 TEXT,
  quickbooks_id TEXT,
  sOfflineStatus TEXT
);
CREATE TABLE tbInventory_UD (
  inv_id INTEGER,
  ud3 TEXT,
  ud4 TEXT,
  ud5 TEXT,
  ud6 TEXT,
  ud7 TEXT,
  ud8 TEXT,
  ud9 TEXT,
  ud10 TEXT,
  ud11 TEXT,
  ud12 TEXT,
  ud13 TEXT,
  ud14 TEXT,
  ud15 TEXT,
  ud16 TEXT
);
CREATE TABLE tbInventoryComponents (
  id INTEGER PRIMARY KEY AUTOINCREMENT,
  inventory_id INTEGER,
  inv_component_id INTEGER,
  inv_description TEXT,
  purch_cost DOUBLE,
  inv_quantity DOUBLE,
  txn_date TEXT
);
CREATE TABLE tbInventoryCosts (
  id INTEGER PRIMARY KEY AUTOINCREMENT,
  inventory_id INTEGER,
  expense_type TEXT,
  expense_total DOUBLE
);
CREATE TABLE tbInventoryPictures (
  id INTEGER PRIMARY KEY AUTOINCREMENT,
  inventory_id INTEGER,
  picture_name TEXT,
  picture_file TEXT,
  description TEXT,
  pic_image BLOB,
  last_updated TEXT
);
CREATE TABLE tbInventorySpecs (
  inventory_id INTEGER,
  inv_spec TEXT
);
CREATE TABLE tbInvoices (
  id INTEGER PRIMARY KEY AUTOINCREMENT,
  quote_id TEXT,
  cust_id INTEGER,
  st_cust_id INTEGER,
  bt_add1 TEXT,
  bt_add2 TEXT,
  bt_city TEXT,
  bt_state TEXT,
  bt_zip TEXT,
  bt_country TEXT,
  st_add1 TEXT,
  st_add2 TEXT,
  st_city TEXT,
  st_state TEXT,
  st_zip TEXT,
  st_country TEXT,
  sTracking TEXT,
  sNote TEXT,
  sMemo TEXT,
  sPONumber TEXT,
  dt_Due TEXT,
  terms_id INTEGER,
  shipping_id INTEGER,
  nPaid INTEGER,
  bReversed TEXT,
  nRefQuoteStatus_Id INTEGER,
  quickbooks_id TEXT
);
CREATE TABLE tbPermissions (
  employee_id INTEGER,
  can_export INTEGER,
  can_quickbooks INTEGER,
  can_taskbar_customer INTEGER,
  can_taskbar_inventory INTEGER,
  can_taskbar_quote INTEGER,
  can_taskbar_calendar INTEGER,
  can_taskbar_execsuite INTEGER,
  can_taskbar_inbox INTEGER,
  can_taskbar_browser INTEGER,
  can_taskbar_admin INTEGER,
  show_only_my_activity INTEGER,
  can_ebay INTEGER,
  can_db_remote INTEGER,
  can_db_internet INTEGER
);
CREATE TABLE tbQuotes (
  id INTEGER PRIMARY KEY AUTOINCREMENT,
  inv_id INTEGER,
  quote_id TEXT,
  client_id INTEGER,
  item_num TEXT,
  description TEXT,
  detail TEXT,
  model TEXT,
  serialnum TEXT,
  price_as_is DOUBLE,
  active INTEGER,
  nQuantity DOUBLE,
  nPriceModifier INTEGER,
  bTax BOOLEAN,
  nTax DOUBLE,
  nExtendPrice DOUBLE,
  sVendorPartNo TEXT,
  sVendor TEXT,
  sManufPartNo TEXT,
  sManuf TEXT,
  nShipCost DOUBLE,
  bShipEdit INTEGER,
  nPurchNo TEXT,
  sOrderDate TEXT,
  sUnitWeight TEXT,
  sExtendWeight TEXT,
  purchase_cost DOUBLE,
  bPURCHORDER INTEGER,
  bINVOICE INTEGER,
  quote_status TEXT,
  quote_proj_close TEXT,
  quote_forecast_close DOUBLE,
  nSalesPersonId INTEGER,
  sAttachments TEXT,
  sQuoteTitle TEXT,
  sQuoteSubject TEXT,
  sQuoteCompany TEXT,
  sQuoteAddress TEXT,
  sQuoteCity TEXT,
  sQuoteState TEXT,
  sQuoteZip TEXT,
  sQuotePhone TEXT,
  sQuoteFax TEXT,
  sQuoteEmail TEXT,
  sQuoteEmailCC TEXT,
  sQuoteEmailBCC TEXT,
  sQuoteWebsite TEXT,
  sQuoteHeaderComment TEXT,
  sQuoteFooterComment TEXT,
  sQuoteSignature TEXT,
  last_updated_userid INTEGER,
  last_updated TEXT,
  date_created TEXT,
  nQuote_Template INTEGER,
  sOfflineStatus TEXT,
  price_new DOUBLE,
  price_gwc DOUBLE,
  price_recondition DOUBLE,
  soldto_cost DOUBLE,
  sInvPics TEXT
);
CREATE TABLE tbQuotes_Audit (
  id INTEGER,
  inv_id INTEGER,
  quote_id TEXT,
  client_id INTEGER,
  item_num TEXT,
  description TEXT,
  detail TEXT,
  model TEXT,
  serialnum TEXT,
  price_as_is DOUBLE,
  active INTEGER,
  nQuantity DOUBLE,
  nPriceModifier INTEGER,
  bTax BOOLEAN,
  nTax DOUBLE,
  nExtendPrice DOUBLE,
  sVendorPartNo TEXT,
  sVendor TEXT,
  sManufPartNo TEXT,
  sManuf TEXT,
  nShipCost DOUBLE,
  bShipEdit INTEGER,
  nPurchNo TEXT,
  sOrderDate TEXT,
  sUnitWeight TEXT,
  sExtendWeight TEXT,
  purchase_cost DOUBLE,
  bPURCHORDER INTEGER,
  bINVOICE INTEGER,
  quote_status TEXT,
  quote_proj_close TEXT,
  quote_forecast_close DOUBLE,
  nSalesPersonId INTEGER,
  sAttachments TEXT,
  sQuoteTitle TEXT,
  sQuoteSubject TEXT,
  sQuoteCompany TEXT,
  sQuoteAddress TEXT,
  sQuoteCity TEXT,
  sQuoteState TEXT,
  sQuoteZip TEXT,
  sQuotePhone TEXT,
  sQuoteFax TEXT,
  sQuoteEmail TEXT,
  sQuoteEmailCC TEXT,
  sQuoteEmailBCC TEXT,
  sQuoteWebsite TEXT,
  sQuoteHeaderComment TEXT,
  sQuoteFooterComment TEXT,
  sQuoteSignature TEXT,
  last_updated_userid INTEGER,
  last_updated TEXT,
  date_created TEXT,
  nQuote_Template INTEGER,
  sOfflineStatus TEXT,
  price_new DOUBLE,
  price_gwc DOUBLE,
  price_recondition DOUBLE,
  soldto_cost DOUBLE,
  sInvPics TEXT
);
CREATE TABLE tbQuotes_Ext (
  id INTEGER PRIMARY KEY AUTOINCREMENT,
  quote_id TEXT,
  employee_id INTEGER,
  sHTML_EDIT TEXT,
  last_updated TEXT
);
CREATE TABLE tbQuotesPictures (
  id INTEGER PRIMARY KEY AUTOINCREMENT,
  inventory_id INTEGER,
  pic_id INTEGER,
  picture_name TEXT,
  quote_id TEXT,
  last_updated TEXT,
  bINVOICE INTEGER,
  bPURCHORDER INTEGER
);
CREATE TABLE tbQuotesPictures_Audit (
  id INTEGER,
  inventory_id INTEGER,
  pic_id INTEGER,
  picture_name TEXT,
  quote_id TEXT,
  last_updated TEXT,
  bINVOICE INTEGER,
  bPURCHORDER INTEGER
);
CREATE TABLE tbRegister (
  sName TEXT,
  sSerial TEXT,
  nDays INTEGER,
  sEndDate TEXT,
  sBulk TEXT,
  nBulkTrialAttempts INTEGER
);
CREATE TABLE tbSalesLeadSource (
  id INTEGER PRIMARY KEY,
  sDescription TEXT,
  nActive INTEGER
);
CREATE TABLE tbSalesPersons (
  id INTEGER PRIMARY KEY,
  sInitials TEXT,
  sFirstName TEXT,
  sLastName TEXT,
  nActive INTEGER
);
CREATE TABLE zOptions (
  id INTEGER PRIMARY KEY AUTOINCREMENT,
  user_id INTEGER,
  nActive INTEGER,
  profile_desc TEXT,
  email_POP TEXT,
  email_SMTP TEXT,
  email_Username TEXT,
  email_Password TEXT,
  email_POP_User TEXT,
  email_POP_Pass TEXT,
  email_From TEXT,
  email_Signature TEXT,
  email_Secure INTEGER,
  email_LeavePOP INTEGER,
  offlineTableNumber INTEGER,
  offlineMaxInvId INTEGER,
  offlineMaxCustId INTEGER,
  sStatus INTEGER
);

-- The administrator (demo mode tells the user "* password is admin").
INSERT INTO tbEmployees (employee_id, employee_firstname, employee_lastname, employee_email, login_password, admin_isactive) VALUES (1, 'Admin', 'User', '', 'admin', 1);
INSERT INTO tbPermissions (employee_id, can_export, can_quickbooks, can_taskbar_customer, can_taskbar_inventory, can_taskbar_quote, can_taskbar_calendar, can_taskbar_execsuite, can_taskbar_inbox, can_taskbar_browser, can_taskbar_admin, show_only_my_activity, can_ebay, can_db_remote, can_db_internet) VALUES (1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1);
INSERT INTO zOptions (id, user_id, nActive, profile_desc, email_POP, email_SMTP, email_Username, email_Password, email_POP_User, email_POP_Pass, email_From, email_Signature, email_Secure, email_LeavePOP, offlineTableNumber, offlineMaxInvId, offlineMaxCustId, sStatus) VALUES (1, 1, 1, 'Default', '', '', '', '', '', '', '', '', 0, 0, 100, 0, 0, 0);
-- The login's connection check reads one customer.
INSERT INTO tbClientInfo (id, nActive, client_isactive, orig_client_id, client_name, contact_name, billto_active, shipto_active) VALUES (1, 1, 1, '0', 'Sample Company', 'Sample Contact', 1, 0);
-- Activity types: the program writes 4 (quote), 6 (e-mail) and 7 (bulk e-mail); 1 is for entries made by hand.
INSERT INTO refHistory (active, id, sDescription, sType) VALUES (1, 1, 'Phone call', 'C');
INSERT INTO refHistory (active, id, sDescription, sType) VALUES (1, 4, 'Quote', 'Q');
INSERT INTO refHistory (active, id, sDescription, sType) VALUES (1, 6, 'E-mail', 'E');
INSERT INTO refHistory (active, id, sDescription, sType) VALUES (1, 7, 'Bulk e-mail', 'B');
-- The address types (the customer window writes 1 for billing and 2 for shipping) and the states the addresses pick from.
INSERT INTO ref_AddressType (id, description) VALUES (1, 'Billing'), (2, 'Shipping');
INSERT INTO refStates (id, address_state, long_description) VALUES
  (1, 'AL', 'Alabama'),
  (2, 'AK', 'Alaska'),
  (3, 'AZ', 'Arizona'),
  (4, 'AR', 'Arkansas'),
  (5, 'CA', 'California'),
  (6, 'CO', 'Colorado'),
  (7, 'CT', 'Connecticut'),
  (8, 'DE', 'Delaware'),
  (9, 'DC', 'District of Columbia'),
  (10, 'FL', 'Florida'),
  (11, 'GA', 'Georgia'),
  (12, 'HI', 'Hawaii'),
  (13, 'ID', 'Idaho'),
  (14, 'IL', 'Illinois'),
  (15, 'IN', 'Indiana'),
  (16, 'IA', 'Iowa'),
  (17, 'KS', 'Kansas'),
  (18, 'KY', 'Kentucky'),
  (19, 'LA', 'Louisiana'),
  (20, 'ME', 'Maine'),
  (21, 'MD', 'Maryland'),
  (22, 'MA', 'Massachusetts'),
  (23, 'MI', 'Michigan'),
  (24, 'MN', 'Minnesota'),
  (25, 'MS', 'Mississippi'),
  (26, 'MO', 'Missouri'),
  (27, 'MT', 'Montana'),
  (28, 'NE', 'Nebraska'),
  (29, 'NV', 'Nevada'),
  (30, 'NH', 'New Hampshire'),
  (31, 'NJ', 'New Jersey'),
  (32, 'NM', 'New Mexico'),
  (33, 'NY', 'New York'),
  (34, 'NC', 'North Carolina'),
  (35, 'ND', 'North Dakota'),
  (36, 'OH', 'Ohio'),
  (37, 'OK', 'Oklahoma'),
  (38, 'OR', 'Oregon'),
  (39, 'PA', 'Pennsylvania'),
  (40, 'RI', 'Rhode Island'),
  (41, 'SC', 'South Carolina'),
  (42, 'SD', 'South Dakota'),
  (43, 'TN', 'Tennessee'),
  (44, 'TX', 'Texas'),
  (45, 'UT', 'Utah'),
  (46, 'VT', 'Vermont'),
  (47, 'VA', 'Virginia'),
  (48, 'WA', 'Washington'),
  (49, 'WV', 'West Virginia'),
  (50, 'WI', 'Wisconsin'),
  (51, 'WY', 'Wyoming');
-- Not registered: no serial, no trial uses, no bulk e-mail licence.
INSERT INTO tbRegister (sName, sSerial, nDays, sEndDate, sBulk, nBulkTrialAttempts) VALUES ('', '', 0, '', '', 0);
INSERT INTO refIP (id, sWin_UserName, sWin_DataFolder, sWin_DataDescription, sINTERNET_IP, sINTERNET_FOLDER, sINTERNET_PORT) VALUES (1, '', '', '', '', '', '');
-- The fields an e-mail maps to a new customer (frmEmailMappings; field_name is the field's label).
INSERT INTO refEmailMappings (id, field_name, field_desc, nActive, db_field) VALUES
  (1, 'labelMap_ContactName', 'Contact Name', 1, 'contact_name'),
  (2, 'labelMap_CompanyName', 'Company Name', 1, 'client_name'),
  (3, 'labelMap_Address1', 'Address Line #1', 1, 'address_line_a'),
  (4, 'labelMap_Address2', 'Address Line #2', 1, 'address_line_b'),
  (5, 'labelMap_City', 'City', 1, 'address_city'),
  (6, 'labelMap_State', 'State', 1, 'address_state'),
  (7, 'labelMap_PostalCode', 'Postal Code', 1, 'address_postalcode'),
  (8, 'labelMap_Country', 'Country', 1, 'address_country'),
  (9, 'labelMap_Email', 'Email Address', 1, 'contact_email'),
  (10, 'labelMap_Website', 'Website', 1, 'contact_website'),
  (11, 'labelMap_Phone', 'Phone number', 1, 'contact_phoneNumber'),
  (12, 'labelMap_Fax', 'Fax number', 1, 'contact_faxNumber'),
  (13, 'labelMap_Mobile', 'Mobile number', 1, 'contact_phoneMobile'),
  (14, 'labelMap_Pager', 'Pager number', 1, 'contact_phonePager'),
  (15, 'labelMap_UD1', 'User Defined #1', 1, 'ud1'),
  (16, 'labelMap_UD2', 'User Defined #2', 1, 'ud2'),
  (17, 'labelMap_UD3', 'User Defined #3', 1, 'ud3'),
  (18, 'labelMap_UD4', 'User Defined #4', 1, 'ud4'),
  (19, 'labelMap_UD5', 'User Defined #5', 1, 'ud5'),
  (20, 'labelMap_UD6', 'User Defined #6', 1, 'ud6'),
  (21, 'labelMap_UD7', 'User Defined #7', 1, 'ud7'),
  (22, 'labelMap_UD8', 'User Defined #8', 1, 'ud8'),
  (23, 'labelMap_UD9', 'User Defined #9', 1, 'ud9'),
  (24, 'labelMap_UD10', 'User Defined #10', 1, 'ud10'),
  (25, 'labelMap_UD11', 'User Defined #11', 1, 'ud11'),
  (26, 'labelMap_UD12', 'User Defined #12', 1, 'ud12'),
  (27, 'labelMap_UD13', 'User Defined #13', 1, 'ud13'),
  (28, 'labelMap_UD14', 'User Defined #14', 1, 'ud14');

-- The four price labels that Admin Settings edits (its default quote template is the quote window's,
-- below); the item kinds of the QuickBooks link (ap_ItemType ids as QB_ItemExists reads them).
INSERT INTO refQuotePriceLabels (id, sPriceDescription) VALUES (1, 'Price 1');
INSERT INTO refQuotePriceLabels (id, sPriceDescription) VALUES (2, 'New');
INSERT INTO refQuotePriceLabels (id, sPriceDescription) VALUES (3, 'GWC');
INSERT INTO refQuotePriceLabels (id, sPriceDescription) VALUES (4, 'Reconditioned');
INSERT INTO ap_ItemType (id, ap_Description) VALUES (1, 'Inventory Part');
INSERT INTO ap_ItemType (id, ap_Description) VALUES (2, 'Non-inventory Part');
INSERT INTO ap_ItemType (id, ap_Description) VALUES (3, 'Inventory Assembly');
INSERT INTO ap_ItemType (id, ap_Description) VALUES (4, 'Service');
INSERT INTO ap_ItemType (id, ap_Description) VALUES (5, 'Other Charge');
-- The quote window: its default (locked) document template, the placeholders a template's text is
-- filled through, the numbering of new documents (the last number given, the mask) and a discount
-- and a markup for the lines, after the empty entry (0) that a line without one shows.
INSERT INTO refQuoteTemplate (id, sDescription, sType, nActive, bDEFAULT, bLocked, bEMBED, sEmbedLink, sHTML, sQuoteCompany, sQuoteAddress, sQuoteCity, sQuoteState, sQuoteZip, sQuotePhone, sQuoteFax, sQuoteEmail, sQuoteWebsite, sQuoteHeaderComment, sQuoteFooterComment, sQuoteSignature) VALUES (1, 'Default Quote', 'Quote', 1, 1, 1, 1, '', '<html><body style="font-family: Arial; font-size: 10pt"><table width="100%"><tr><td valign="top"><b>[COMPANY_NAME]</b><br>[ADDRESS1]<br>[CITY], [STATE] [ZIP]<br>Phone: [PHONE] Fax: [FAX]<br>[EMAIL]<br>[WEBSITE]</td><td valign="top" align="right"><h2>[QUOTE_TITLE]</h2>Document # [QUOTE_ID]<br>Date: [DATE]</td></tr></table><p><b>To:</b> [CUST_CONTACT]<br>[CUST_COMPANY]<br>[CUST_ADDRESS1] [CUST_ADDRESS2]<br>[CUST_CITY], [CUST_STATE] [CUST_ZIP]</p><p>[QUOTE_HEADER]</p><table width="100%" border="1" cellspacing="0" cellpadding="4"><tr><th>Item #</th><th>Description</th><th>Qty</th><th>Price</th><th>Ext. Price</th></tr>[BEGIN_PRODUCTS]<tr><td valign="top">[QUOTE_INV_REF_NUM]</td><td valign="top"><b>[QUOTE_INV_DESCRIPTION]</b><br>[QUOTE_INV_MODEL] [QUOTE_INV_SERIALNUMBER]<br>[QUOTE_INV_DETAIL]<br>[QUOTE_INV_PICTURES]</td><td valign="top" align="right">[QUOTE_QUANTITY]</td><td valign="top" align="right">[QUOTE_INV_PRICE]</td><td valign="top" align="right">[QUOTE_EXT_PRICE]</td></tr>[END_PRODUCTS]</table><p align="right">[QUOTE_SUBTOTAL]<br>[QUOTE_DISCOUNT]<br>[QUOTE_TAX]<br>[QUOTE_FREIGHT]<br><b>[QUOTE_TOTAL]</b></p><p>[QUOTE_FOOTER]</p><p>[QUOTE_SIGNATURE][USER_NAME]</p></body></html>', '', '', '', '', '', '', '', '', '', 'In reference to our phone conversation, we are pleased to supply the following description and price quotation on the equipment we discussed.', 'Please note that all quotations are valid for (30) days.  Equipment is subject to prior sale.  If there is any additional information you require, please do not hesitate to contact us.  We will be glad to send more information for your review or set up an inspection at your convenience.  Thank you for your consideration.  We look forward to hearing from you soon.', 'Sincerely,');
INSERT INTO refQuote (id, sDescription, sTag, sType, sTable, sField, nActive) VALUES (1, 'Company name', '[COMPANY_NAME]', 'Both', '', '', 1);
INSERT INTO refQuote (id, sDescription, sTag, sType, sTable, sField, nActive) VALUES (2, 'Company address', '[ADDRESS1]', 'Both', '', '', 1);
INSERT INTO refQuote (id, sDescription, sTag, sType, sTable, sField, nActive) VALUES (3, 'Company city', '[CITY]', 'Both', '', '', 1);
INSERT INTO refQuote (id, sDescription, sTag, sType, sTable, sField, nActive) VALUES (4, 'Company state', '[STATE]', 'Both', '', '', 1);
INSERT INTO refQuote (id, sDescription, sTag, sType, sTable, sField, nActive) VALUES (5, 'Company zip', '[ZIP]', 'Both', '', '', 1);
INSERT INTO refQuote (id, sDescription, sTag, sType, sTable, sField, nActive) VALUES (6, 'Company phone', '[PHONE]', 'Both', '', '', 1);
INSERT INTO refQuote (id, sDescription, sTag, sType, sTable, sField, nActive) VALUES (7, 'Company fax', '[FAX]', 'Both', '', '', 1);
INSERT INTO refQuote (id, sDescription, sTag, sType, sTable, sField, nActive) VALUES (8, 'Company e-mail', '[EMAIL]', 'Both', '', '', 1);
INSERT INTO refQuote (id, sDescription, sTag, sType, sTable, sField, nActive) VALUES (9, 'Company website', '[WEBSITE]', 'Both', '', '', 1);
INSERT INTO refQuote (id, sDescription, sTag, sType, sTable, sField, nActive) VALUES (10, 'Document title', '[QUOTE_TITLE]', 'Both', '', '', 1);
INSERT INTO refQuote (id, sDescription, sTag, sType, sTable, sField, nActive) VALUES (11, 'Document number', '[QUOTE_ID]', 'Both', '', '', 1);
INSERT INTO refQuote (id, sDescription, sTag, sType, sTable, sField, nActive) VALUES (12, 'Date', '[DATE]', 'Both', '', '', 1);
INSERT INTO refQuote (id, sDescription, sTag, sType, sTable, sField, nActive) VALUES (13, 'Customer contact', '[CUST_CONTACT]', 'Both', '', '', 1);
INSERT INTO refQuote (id, sDescription, sTag, sType, sTable, sField, nActive) VALUES (14, 'Customer company', '[CUST_COMPANY]', 'Both', '', '', 1);
INSERT INTO refQuote (id, sDescription, sTag, sType, sTable, sField, nActive) VALUES (15, 'Customer address', '[CUST_ADDRESS1]', 'Both', '', '', 1);
INSERT INTO refQuote (id, sDescription, sTag, sType, sTable, sField, nActive) VALUES (16, 'Customer address 2', '[CUST_ADDRESS2]', 'Both', '', '', 1);
INSERT INTO refQuote (id, sDescription, sTag, sType, sTable, sField, nActive) VALUES (17, 'Customer city', '[CUST_CITY]', 'Both', '', '', 1);
INSERT INTO refQuote (id, sDescription, sTag, sType, sTable, sField, nActive) VALUES (18, 'Customer state', '[CUST_STATE]', 'Both', '', '', 1);
INSERT INTO refQuote (id, sDescription, sTag, sType, sTable, sField, nActive) VALUES (19, 'Customer zip', '[CUST_ZIP]', 'Both', '', '', 1);
INSERT INTO refQuote (id, sDescription, sTag, sType, sTable, sField, nActive) VALUES (20, 'Header comment', '[QUOTE_HEADER]', 'Both', '', '', 1);
INSERT INTO refQuote (id, sDescription, sTag, sType, sTable, sField, nActive) VALUES (21, 'Begin of the products', '[BEGIN_PRODUCTS]', 'Both', '', '', 1);
INSERT INTO refQuote (id, sDescription, sTag, sType, sTable, sField, nActive) VALUES (22, 'End of the products', '[END_PRODUCTS]', 'Both', '', '', 1);
INSERT INTO refQuote (id, sDescription, sTag, sType, sTable, sField, nActive) VALUES (23, 'Footer comment', '[QUOTE_FOOTER]', 'Both', '', '', 1);
INSERT INTO refQuote (id, sDescription, sTag, sType, sTable, sField, nActive) VALUES (24, 'Signature', '[QUOTE_SIGNATURE]', 'Both', '', '', 1);
INSERT INTO refQuote (id, sDescription, sTag, sType, sTable, sField, nActive) VALUES (25, 'User name', '[USER_NAME]', 'Both', '', '', 1);
INSERT INTO refQuoteMax_Mask (nMax, sMask) VALUES (10000, 'NNNNN-UU-RR');
INSERT INTO refQuotePriceMods (id, sPriceDescription, nPriceDiscount, nCalc) VALUES (0, '', 0, 0);
INSERT INTO refQuotePriceMods (id, sPriceDescription, nPriceDiscount, nCalc) VALUES (1, '10% Discount', 0.10, 0);
INSERT INTO refQuotePriceMods (id, sPriceDescription, nPriceDiscount, nCalc) VALUES (2, '10% Markup', 0.10, 1);
-- The quote window's close % entries, whose text its save stores as the number quote_forecast_close; an entry's id is its percent.
INSERT INTO refQuoteForecastPercent (id, desc_percent) VALUES (0, '0');
INSERT INTO refQuoteForecastPercent (id, desc_percent) VALUES (10, '10');
INSERT INTO refQuoteForecastPercent (id, desc_percent) VALUES (20, '20');
INSERT INTO refQuoteForecastPercent (id, desc_percent) VALUES (30, '30');
INSERT INTO refQuoteForecastPercent (id, desc_percent) VALUES (40, '40');
INSERT INTO refQuoteForecastPercent (id, desc_percent) VALUES (50, '50');
INSERT INTO refQuoteForecastPercent (id, desc_percent) VALUES (60, '60');
INSERT INTO refQuoteForecastPercent (id, desc_percent) VALUES (70, '70');
INSERT INTO refQuoteForecastPercent (id, desc_percent) VALUES (80, '80');
INSERT INTO refQuoteForecastPercent (id, desc_percent) VALUES (90, '90');
INSERT INTO refQuoteForecastPercent (id, desc_percent) VALUES (100, '100');
-- The report window's tree: its groups and their reports (sC1REPORT names a report of Reports.xml).
INSERT INTO refREPORT_GROUPS (id, sDescription, nOrder) VALUES (1, 'Customers', 1);
INSERT INTO refREPORT_GROUPS (id, sDescription, nOrder) VALUES (2, 'Inventory', 2);
INSERT INTO refREPORT_GROUPS (id, sDescription, nOrder) VALUES (3, 'Quotes and Sales', 3);
INSERT INTO refREPORT_GROUPS (id, sDescription, nOrder) VALUES (4, 'Invoices and Purchase Orders', 4);
INSERT INTO refREPORTS (id, sREPORTDESCRIPTION, sC1REPORT, sREPORTNAME, nGROUP) VALUES (1, 'Customer Mailing Labels', 'C1REPORT1', 'Customer Mailing Labels', 1);
INSERT INTO refREPORTS (id, sREPORTDESCRIPTION, sC1REPORT, sREPORTNAME, nGROUP) VALUES (2, 'Customer Contact List', 'C1REPORT2', 'Customer Contact List', 1);
INSERT INTO refREPORTS (id, sREPORTDESCRIPTION, sC1REPORT, sREPORTNAME, nGROUP) VALUES (3, 'Customer History', 'C1REPORT3', 'Customer History', 1);
INSERT INTO refREPORTS (id, sREPORTDESCRIPTION, sC1REPORT, sREPORTNAME, nGROUP) VALUES (4, 'Customers by City', 'C1REPORT4', 'Customers by City', 1);
INSERT INTO refREPORTS (id, sREPORTDESCRIPTION, sC1REPORT, sREPORTNAME, nGROUP) VALUES (5, 'Customers by Contact Type', 'C1REPORT5', 'Customers by Contact Type', 1);
INSERT INTO refREPORTS (id, sREPORTDESCRIPTION, sC1REPORT, sREPORTNAME, nGROUP) VALUES (6, 'Wanted Items', 'C1REPORT6', 'Wanted Items', 1);
INSERT INTO refREPORTS (id, sREPORTDESCRIPTION, sC1REPORT, sREPORTNAME, nGROUP) VALUES (9, 'Inventory by Category', 'C1REPORT9', 'Inventory by Category', 2);
INSERT INTO refREPORTS (id, sREPORTDESCRIPTION, sC1REPORT, sREPORTNAME, nGROUP) VALUES (11, 'Inventory Costs', 'C1REPORT11', 'Inventory Costs', 2);
INSERT INTO refREPORTS (id, sREPORTDESCRIPTION, sC1REPORT, sREPORTNAME, nGROUP) VALUES (12, 'Inventory Categories', 'C1REPORT12', 'Inventory Categories', 2);
INSERT INTO refREPORTS (id, sREPORTDESCRIPTION, sC1REPORT, sREPORTNAME, nGROUP) VALUES (14, 'User-Defined Fields', 'C1REPORT14', 'User-Defined Fields', 2);
INSERT INTO refREPORTS (id, sREPORTDESCRIPTION, sC1REPORT, sREPORTNAME, nGROUP) VALUES (7, 'Sales Leads', 'C1REPORT7', 'Sales Leads', 3);
INSERT INTO refREPORTS (id, sREPORTDESCRIPTION, sC1REPORT, sREPORTNAME, nGROUP) VALUES (8, 'Sales Leads by Source', 'C1REPORT8', 'Sales Leads by Source', 3);
INSERT INTO refREPORTS (id, sREPORTDESCRIPTION, sC1REPORT, sREPORTNAME, nGROUP) VALUES (18, 'Sales Leads by Stage', 'C1REPORT18', 'Sales Leads by Stage', 3);
INSERT INTO refREPORTS (id, sREPORTDESCRIPTION, sC1REPORT, sREPORTNAME, nGROUP) VALUES (15, 'Recent Quote Activity', 'C1REPORT15', 'Recent Quote Activity', 3);
INSERT INTO refREPORTS (id, sREPORTDESCRIPTION, sC1REPORT, sREPORTNAME, nGROUP) VALUES (16, 'Recent Quote Activity by Item', 'C1REPORT16', 'Recent Quote Activity by Item', 3);
INSERT INTO refREPORTS (id, sREPORTDESCRIPTION, sC1REPORT, sREPORTNAME, nGROUP) VALUES (17, 'Document Templates', 'C1REPORT17', 'Document Templates', 3);
INSERT INTO refREPORTS (id, sREPORTDESCRIPTION, sC1REPORT, sREPORTNAME, nGROUP) VALUES (19, 'Sales Forecast', 'C1REPORT19', 'Sales Forecast', 3);
INSERT INTO refREPORTS (id, sREPORTDESCRIPTION, sC1REPORT, sREPORTNAME, nGROUP) VALUES (20, 'Sales Activity', 'C1REPORT20', 'Sales Activity', 3);
INSERT INTO refREPORTS (id, sREPORTDESCRIPTION, sC1REPORT, sREPORTNAME, nGROUP) VALUES (21, 'Sales Summary', 'C1REPORT21', 'Sales Summary', 3);
INSERT INTO refREPORTS (id, sREPORTDESCRIPTION, sC1REPORT, sREPORTNAME, nGROUP) VALUES (22, 'Quote Detail', 'C1REPORT22', 'Quote Detail', 3);
INSERT INTO refREPORTS (id, sREPORTDESCRIPTION, sC1REPORT, sREPORTNAME, nGROUP) VALUES (23, 'Invoices', 'C1REPORT23', 'Invoices', 4);
INSERT INTO refREPORTS (id, sREPORTDESCRIPTION, sC1REPORT, sREPORTNAME, nGROUP) VALUES (24, 'Purchase Orders', 'C1REPORT24', 'Purchase Orders', 4);
INSERT INTO refREPORTS (id, sREPORTDESCRIPTION, sC1REPORT, sREPORTNAME, nGROUP) VALUES (25, 'Unpaid Invoices', 'C1REPORT25', 'Unpaid Invoices', 4);

-- The eBay integration store (004_eBaySDKIntegration: DataStore, EBaySession and the managers):
-- API environments with their users and settings, the sites' categories and attributes, and the
-- items, buyers, sales, feedback and orders that EBaySynchronizerImpl keeps in step with eBay.
-- INT columns read as Int32 and DECIMAL as Decimal, as the synchronizer's casts want them; DATETIME
-- columns hold "yyyy-MM-dd HH:mm:ss" texts (DBKit writes times so); AppModDate keeps the text
-- EBaySynchronizerImpl writes.
CREATE TABLE Environments (
  AppEnvId INTEGER PRIMARY KEY,
  Application VARCHAR(100) NOT NULL DEFAULT '',
  Developer VARCHAR(100) NOT NULL DEFAULT '',
  Certificate VARCHAR(100) NOT NULL DEFAULT '',
  ApiServerUrl VARCHAR(255) NOT NULL DEFAULT ''
);
CREATE TABLE AppUsers (
  AppUserId INTEGER PRIMARY KEY,
  AppEnvId INT NOT NULL,
  EBayUserId VARCHAR(64) NOT NULL DEFAULT '',
  Email VARCHAR(128) NOT NULL DEFAULT '',
  Token TEXT NOT NULL DEFAULT ''
);
CREATE TABLE AppSettings (
  AppEnvId INT NOT NULL,
  AppUserId INT NOT NULL,
  SiteId INT NOT NULL,
  SettingKey VARCHAR(64) NOT NULL,
  SettingValue TEXT
);
CREATE TABLE Categories (
  AppEnvId INT NOT NULL,
  AppSiteId INT NOT NULL,
  CategoryId INT NOT NULL,
  CategoryName VARCHAR(100) NOT NULL DEFAULT '',
  CategoryLevel INT NOT NULL DEFAULT 0,
  CategoryParentId INT NOT NULL DEFAULT 0,
  CSId INT NOT NULL DEFAULT 0,
  CSName VARCHAR(100) NOT NULL DEFAULT '',
  CSVersion INT NOT NULL DEFAULT 0,
  CatalogEnabled INT NOT NULL DEFAULT 0,
  FinanceOfferIds VARCHAR(255) NOT NULL DEFAULT ''
);
CREATE TABLE AttributesCS (
  AppEnvId INT NOT NULL,
  AppSiteId INT NOT NULL,
  CSId INT NOT NULL,
  CSXml TEXT
);
CREATE TABLE AttributesXSL (
  AppEnvId INT NOT NULL,
  AppSiteId INT NOT NULL,
  XslText TEXT
);
CREATE TABLE FinanceOffers (
  AppEnvId INT NOT NULL,
  AppSiteId INT NOT NULL,
  FinanceOfferId INT NOT NULL,
  Priority INT,
  RateFactor DECIMAL(10,4),
  MinimumAmount DECIMAL(10,2),
  StartDate DATETIME,
  LastModifiedDate DATETIME,
  SellerTerms TEXT,
  BuyerTerms TEXT,
  GlobalOffer INT NOT NULL DEFAULT 0
);
CREATE TABLE Items (
  AppItemId INTEGER PRIMARY KEY,
  AppEnvId INT NOT NULL,
  AppUserId INT NOT NULL,
  ItemId VARCHAR(20) NOT NULL DEFAULT '',
  RelistId VARCHAR(20) NOT NULL DEFAULT '',
  AppSku VARCHAR(50) NOT NULL DEFAULT '',
  AppNotes TEXT NOT NULL DEFAULT '',
  ItemType INT NOT NULL DEFAULT 1,
  Title VARCHAR(80) NOT NULL DEFAULT '',
  SubTitle VARCHAR(80) NOT NULL DEFAULT '',
  Description TEXT NOT NULL DEFAULT '',
  SiteId INT NOT NULL DEFAULT 0,
  ItemCurrency INT NOT NULL DEFAULT 1,
  CategoryId INT NOT NULL DEFAULT 0,
  Category2Id INT NOT NULL DEFAULT 0,
  Quantity INT NOT NULL DEFAULT 1,
  QuantitySold INT NOT NULL DEFAULT 0,
  Duration INT NOT NULL DEFAULT 7,
  StartPrice DECIMAL(12,2) NOT NULL DEFAULT 0,
  CurrentPrice DECIMAL(12,2) NOT NULL DEFAULT 0,
  BuyItNowPrice DECIMAL(12,2) NOT NULL DEFAULT 0,
  ReservePrice DECIMAL(12,2) NOT NULL DEFAULT 0,
  MinimumToBid DECIMAL(12,2) NOT NULL DEFAULT 0,
  BidCount INT NOT NULL DEFAULT 0,
  StartTime DATETIME,
  EndTime DATETIME,
  ScheduleTime DATETIME,
  Region VARCHAR(50) NOT NULL DEFAULT '',
  RegionId INT NOT NULL DEFAULT 0,
  HighBidderUserId VARCHAR(64) NOT NULL DEFAULT '',
  OriginalItemId VARCHAR(20) NOT NULL DEFAULT '',
  RecipientUserId VARCHAR(64) NOT NULL DEFAULT '',
  CopyEmailToSeller INT NOT NULL DEFAULT 0,
  PaymentTerms TEXT NOT NULL DEFAULT '',
  Attributes TEXT NOT NULL DEFAULT '',
  ProductId VARCHAR(50) NOT NULL DEFAULT '',
  IncludeStockPhotoURL INT NOT NULL DEFAULT 0,
  IncludePrefilledItemInformation INT NOT NULL DEFAULT 0,
  UseStockPhotoURLAsGallery INT NOT NULL DEFAULT 0,
  EstimatedFees DECIMAL(12,2) NOT NULL DEFAULT 0,
  AppStatus INT NOT NULL DEFAULT 1,
  AppModDate VARCHAR(30),
  AppCheckoutDetailsId INT NOT NULL DEFAULT 0,
  AppError TEXT NOT NULL DEFAULT ''
);
CREATE TABLE ItemImages (
  AppImageId INTEGER PRIMARY KEY,
  AppItemId INT NOT NULL,
  ImageData BLOB
);
CREATE TABLE Users (
  eBayUserAppId INTEGER PRIMARY KEY,
  AppEnvId INT NOT NULL,
  AppUserId INT NOT NULL,
  AppUserType INT NOT NULL DEFAULT 0,
  UserId VARCHAR(64) NOT NULL,
  Email VARCHAR(128) NOT NULL DEFAULT '',
  FeedbackScore INT NOT NULL DEFAULT 0
);
CREATE TABLE Sales (
  AppSaleId INTEGER PRIMARY KEY,
  AppEnvId INT NOT NULL,
  AppUserId INT NOT NULL,
  AppOrderId INT NOT NULL DEFAULT 0,
  ItemId VARCHAR(20) NOT NULL,
  TransactionId VARCHAR(20) NOT NULL DEFAULT '',
  AppItemId INT NOT NULL DEFAULT 0,
  AppItemType INT NOT NULL DEFAULT 0,
  AppBuyerId INT NOT NULL DEFAULT 0,
  BuyerUserId VARCHAR(64) NOT NULL DEFAULT '',
  Title VARCHAR(80) NOT NULL DEFAULT '',
  AppSiteId INT NOT NULL DEFAULT 0,
  AppCurrencyId INT NOT NULL DEFAULT 0,
  QuantityPurchased INT NOT NULL DEFAULT 1,
  Price DECIMAL(12,2) NOT NULL DEFAULT 0,
  AmountPaid DECIMAL(12,2) NOT NULL DEFAULT 0,
  SaleDate DATETIME,
  CreatedTime DATETIME,
  AppCheckoutDetailsId INT NOT NULL DEFAULT 0,
  ShippingFee DECIMAL(12,2) NOT NULL DEFAULT 0,
  InsuranceTotal DECIMAL(12,2) NOT NULL DEFAULT 0,
  ShipToZip VARCHAR(20) NOT NULL DEFAULT ''
);
CREATE TABLE Feedbacks (
  AppFeedbackId INTEGER PRIMARY KEY,
  AppEnvId INT NOT NULL,
  AppUserId INT NOT NULL,
  AppSaleId INT NOT NULL DEFAULT 0,
  ItemId VARCHAR(20) NOT NULL DEFAULT '',
  TransactionId VARCHAR(20) NOT NULL DEFAULT '',
  FeedbackRole INT NOT NULL,
  CommentingUserId VARCHAR(64) NOT NULL DEFAULT '',
  CommentingUserScore INT NOT NULL DEFAULT 0,
  CommentType VARCHAR(10) NOT NULL DEFAULT '',
  CommentText VARCHAR(80) NOT NULL DEFAULT '',
  TimeOfComment DATETIME,
  Response TEXT NOT NULL DEFAULT '',
  Followup TEXT NOT NULL DEFAULT '',
  AppPending INT NOT NULL DEFAULT 0,
  AppError TEXT NOT NULL DEFAULT ''
);
CREATE TABLE Orders (
  AppOrderId INTEGER PRIMARY KEY,
  AppEnvId INT NOT NULL,
  AppUserId INT NOT NULL,
  OrderId VARCHAR(20) NOT NULL DEFAULT '',
  Status INT NOT NULL,
  AppBuyerId INT NOT NULL DEFAULT 0,
  BuyerUserId VARCHAR(64) NOT NULL DEFAULT '',
  AppError TEXT NOT NULL DEFAULT ''
);
CREATE TABLE ProductSellingPages (
  AppId INTEGER PRIMARY KEY,
  AppEnvId INT NOT NULL,
  ProductId VARCHAR(50) NOT NULL,
  PageXml TEXT
);
