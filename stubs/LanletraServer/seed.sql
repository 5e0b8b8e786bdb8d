-- Stand-in for the Lanletra application server, which can't be had: made-up seed data for a new database.
-- One customer (cid 1001) in one state (CO) with one made-up county (PINE RIDGE), one center.
-- Accounts (password stored encoded as Crypto.f(account, True, plain, True)):
--   admin / Admin#1 (Administrator), operator / Oper#2 (Operator), locator1 / Loc#3 and locator2 / Loc#4 (Locator)
-- Times are relative to the moment the database is made, in the server's local time.

INSERT INTO States (id, state, st) VALUES (1, 'CO', '08');
INSERT INTO Counties (id, st, co, county) VALUES (1, '08', '901', 'PINE RIDGE');
INSERT INTO Places (id, st, co, place) VALUES (1, '08', '901', 'CEDAR FALLS'), (2, '08', '901', 'PINEVILLE');

INSERT INTO TM_Centers (id, center_id, center_name, center_abbrev, state, enabled, posresp, posresp_hostname, posresp_port, mapping, quickmap_grids, geocode, domain_name)
VALUES (1, 10, 'Front Range Notification Center', 'FRNC', 'CO', 1, 1, NULL, NULL, 1, 1, 1, 'frnc.example');
INSERT INTO TM_Center_Ticket_Types (center_id, type) VALUES (10, 'NORMAL'), (10, 'EMERGENCY'), (10, 'UPDATE'), (10, 'CANCEL');
INSERT INTO TM_Center_Ticket_Priorities (center_id, priority) VALUES (10, 'NORM'), (10, 'EMER'), (10, 'RUSH'), (10, 'SHRT');
INSERT INTO TM_CentersPosRespCodes (center_id, code, completes, description, contacted_field_required) VALUES
 (10, '10', 1, 'Located and marked', 0), (10, '20', 1, 'Clear - no facilities', 0),
 (10, '30', 0, 'Not complete - contact made', 1), (10, '99', 1, 'Cancelled', 0);

INSERT INTO TM_Ticket_Columns (col_number, col_description, col_label, col_field, col_type, col_default) VALUES
 (1, 'Ticket-Revision', 'Ticket', 'ticket', 'T1', 1), (2, 'Member codes', 'Members', '', 'M1', 1),
 (3, 'Received date/time', 'Received', 'received', 'DL', 1), (4, 'Due date/time', 'Due', 'duedate', 'DL', 1),
 (5, 'Ticket type', 'Type', 'type', 'S', 1), (6, 'Priority', 'Priority', 'priority', 'S', 1),
 (7, 'County', 'County', 'county', 'S', 0), (8, 'Place', 'Place', 'place', 'S', 1),
 (9, 'Street', 'Street', 'street', 'S', 1), (10, 'Address', 'Address', 'address', 'S', 1),
 (11, 'Work type', 'Work Type', 'work_type', 'S', 0), (12, 'Emergency', 'Emer', 'prop_emer', 'B', 0),
 (13, 'Grid count', 'Grids', 'grid_count', 'I', 0), (14, 'Work date', 'Work Date', 'work_date', 'DS', 0),
 (15, 'Last printed', 'Printed', '', 'PR', 0), (16, 'Last viewed', 'Viewed', '', 'VW', 0);

INSERT INTO ReportCatalog (report_id, report_name, report_exe, report_url, access_admin, access_operator, access_locator, report_desc, available) VALUES
 ('R100', 'Daily Ticket Summary', '', '/', 1, 1, 0, 'Tickets received per day and stage', 1),
 ('R200', 'Locator Workload', '', '/', 1, 1, 1, 'Open assignments per locator', 1);

INSERT INTO User_OptionsCatalog (opt_name, def_value, opt_desc) VALUES
 ('ALERT_EMER_AREA', '', 'Local area for emergency alerts'), ('ALERT_EMER_ENABLED', '0', 'Alert on emergency tickets'),
 ('ALERT_EMER_NEW_ONLY', '1', 'Alert only on new emergencies'), ('ALERT_SOUND', 'SYS:0', 'Alert sound'), ('ALERT_USER_WAV', '', 'User sound file'),
 ('ALERT_EMER_TICKET_PRIORITY', 'EMER', 'Priorities that alert (| separated)'),
 ('AUTO_PRINT_AL', '0', 'Print assigned tickets automatically'), ('AUTO_PRINT_AL_MARGIN_BOTTOM', '3', 'Bottom margin'),
 ('AUTO_PRINT_AL_MARGIN_LEFT', '3', 'Left margin'), ('AUTO_PRINT_AL_MARGIN_RIGHT', '3', 'Right margin'), ('AUTO_PRINT_AL_MARGIN_TOP', '3', 'Top margin'),
 ('AUTO_PRINT_AL_PRINTER', '', 'Printer'), ('AUTO_REFRESH_ENABLED', '0', 'Refresh automatically'), ('AUTO_REFRESH_MINUTES', '10', 'Refresh interval (minutes)'),
 ('CLOSE_ASSIGNDLG_ON_SUCCESS', '1', 'Close assign dialog on success'), ('CLOSE_RESPPOSTDLG_ON_SUCCESS', '1', 'Close response dialog on success'),
 ('COLUMNS_AL', '1,2,3,4,5,6,8,9,10', 'AL list columns'), ('COLUMNS_AL_ORDER', '', 'AL list column order'),
 ('COLUMNS_IR', '1,2,3,4,5,6,8,9,10', 'IR list columns'), ('COLUMNS_IR_ORDER', '', 'IR list column order'),
 ('HIGHLIGHT_DUE', '1', 'Highlight tickets due soon'), ('HIGHLIGHT_DUE_COLOR', '-256', 'Due colour (ARGB)'), ('HIGHLIGHT_DUE_HOURS', '24', 'Due within hours'),
 ('HIGHLIGHT_EMER', '1', 'Highlight emergencies'), ('HIGHLIGHT_EMER_COLOR', '-1015680', 'Emergency colour (ARGB)'),
 ('HIGHLIGHT_MEET', '0', 'Highlight meets'), ('HIGHLIGHT_MEET_COLOR', '-4144960', 'Meet colour (ARGB)'),
 ('HIGHLIGHT_RUSH', '1', 'Highlight rush tickets'), ('HIGHLIGHT_RUSH_COLOR', '-23296', 'Rush colour (ARGB)'),
 ('HIGHLIGHT_SHRT', '1', 'Highlight short notice'), ('HIGHLIGHT_SHRT_COLOR', '-7278960', 'Short notice colour (ARGB)'),
 ('SORT_EMER_TOP', '1', 'Emergencies on top'), ('STARTUP_VIEW', '0', 'Startup view (0 welcome, 1 IR, 2 AL)'),
 ('USER_RESP_BUTTON_F1_CODE', '', ''), ('USER_RESP_BUTTON_F1_TEXT', '', ''), ('USER_RESP_BUTTON_F2_CODE', '', ''), ('USER_RESP_BUTTON_F2_TEXT', '', ''),
 ('USER_RESP_BUTTON_F3_CODE', '', ''), ('USER_RESP_BUTTON_F3_TEXT', '', ''), ('USER_RESP_BUTTON_F4_CODE', '', ''), ('USER_RESP_BUTTON_F4_TEXT', '', ''),
 ('USER_RESP_BUTTON_F5_CODE', '', ''), ('USER_RESP_BUTTON_F5_TEXT', '', ''), ('USER_RESP_BUTTON_F6_CODE', '', ''), ('USER_RESP_BUTTON_F6_TEXT', '', ''),
 ('USER_RESP_BUTTON_F7_CODE', '', ''), ('USER_RESP_BUTTON_F7_TEXT', '', ''), ('USER_RESP_BUTTON_F8_CODE', '', ''), ('USER_RESP_BUTTON_F8_TEXT', '', ''),
 ('CLIPBOARD_REMOVE_COMPLETED', '0', 'Remove completed tickets from clipboard'),
 ('COLUMN_IR_INIT_SORT', 'Received', 'IR initial sort column'), ('COLUMN_AL_INIT_SORT', 'Received', 'AL initial sort column'),
 ('MAXIMIZE_VIEW_TICKET_WINDOW', '0', 'Open ticket view maximised');

INSERT INTO Customer_OptionsCatalog (opt_name, opt_desc, def_value) VALUES
 ('DEFAULT_LOCAL_AREA_NAME', 'Name of the default local area', 'DEFAULT'), ('EMER_AUTOASSIGN', 'Assign emergencies automatically', '0'),
 ('EMER_AUTOASSIGN_TO', 'Emergency assignment targets', ''), ('EOD_AUDIT_MAIL', 'Mail end-of-day audits', '0'), ('EOD_REPORT_MAIL', 'Mail end-of-day report', '0'),
 ('LOC_CAN_REASSIGN', 'Locators may reassign', '1'), ('LOC_CAN_RESPOND_ANY', 'Locators may respond to any ticket', '0'),
 ('LOC_CAN_VIEW_OTHER', 'Locators may view other locators', '0'), ('LOC_REASSIGN_MAIL', 'Mail on reassignment', '0'),
 ('LOC_SHOW_ALL_RESP', 'Locators see all responses', '0'), ('OP_CAN_EDIT_LOC', 'Operators may edit locators', '1'),
 ('WORK_DONE_TYPE', 'Ask work done type', '1'), ('WORK_DONE_TYPE_REQUIRED', 'Work done type required', '0'), ('WORK_DONE_TYPE_LABEL', 'Label', 'Work Done'),
 ('WORK_DONE_FEET', 'Ask feet', '1'), ('WORK_DONE_FEET_REQUIRED', 'Feet required', '0'), ('WORK_DONE_FEET_LABEL', 'Label', 'Feet Marked'),
 ('WORK_DONE_COUNT', 'Ask count', '0'), ('WORK_DONE_COUNT_REQUIRED', 'Count required', '0'), ('WORK_DONE_COUNT_LABEL', 'Label', 'Count'),
 ('OP_SEE_DEFAULT_LOCAL_AREA', 'Operators see the default area', '1'),
 ('USER_MAP_LAYERS_ENABLED', 'User map layers', '0'), ('USER_MAP_LAYERS_FOLDER', 'User map layer folder', ''), ('USER_MAP_LAYERS_COUNT', 'User map layer count', '0'),
 ('USER_MAP_LAYERS_01', '', ''), ('USER_MAP_LAYERS_02', '', ''), ('USER_MAP_LAYERS_03', '', ''), ('USER_MAP_LAYERS_04', '', ''), ('USER_MAP_LAYERS_05', '', ''),
 ('USER_MAP_LAYERS_06', '', ''), ('USER_MAP_LAYERS_07', '', ''), ('USER_MAP_LAYERS_08', '', ''), ('USER_MAP_LAYERS_09', '', ''), ('USER_MAP_LAYERS_10', '', ''),
 ('OVERDUE_EMAIL_NOTIFY_ADMIN', 'Mail administrators on overdue tickets', '0'), ('OVERDUE_EMAIL_NOTIFY_OPER', 'Mail operators on overdue tickets', '0'),
 ('OVERDUE_EMAIL_NOTIFY_LOC', 'Mail locators on overdue tickets', '0');

INSERT INTO TM_Customers (id, cid, allowed, company_name, contact_name, contact_email, contact_phone, billing, enable_pro, created, enable_mapping, enable_audits,
  enable_billing, enable_posresp, enable_autocomplete, enable_edit_resp_codes, enable_local_areas, enable_sketch, enable_attachments, enable_edit_members, enable_user_map_layers)
VALUES (1, 1001, 1, 'Example Utilities Co', 'Pat Example', 'pat@example.com', '555-0100', 0, 1, '2020-01-01 00:00:00.000', 1, 1, 0, 1, 1, 1, 1, 1, 1, 1, 0);
INSERT INTO Customer_Centers (cid, center_id, uses_posresp, uses_mapping) VALUES (1001, 10, 1, 1);

INSERT INTO Users (id, cid, account, password, created, created_by, updated, updated_by, name, ingroup, company, address1, city, state, zip, phone, email, allowed,
  remarks, email_notify, area_id, loc_limit, loc_alternate, loc_force_alternate, loc_email_tickets, loc_on_hold, loc_vacation, loc_vacation_from, loc_vacation_to,
  birth, death, last_on, enable_pro) VALUES
 (1, 1001, 'admin', 'Afrls#1', '2020-01-01 00:00:00.000', 'SYSTEM', '2020-01-01 00:00:00.000', 'SYSTEM', 'Alex Admin', 'Administrator', 'Example Utilities Co',
  '1 Main St', 'Pineville', 'CO', '80001', '555-0101', 'admin@example.com', 1, '', 1, 0, 0, '', 0, 0, 0, 0, NULL, NULL,
  '2020-01-01 00:00:00.000', '2050-01-01 13:00:00.000', '1900-01-01 00:00:00.000', 1),
 (2, 1001, 'operator', 'Ovgx#2', '2020-01-01 00:00:00.000', 'admin', '2020-01-01 00:00:00.000', 'admin', 'Olive Operator', 'Operator', 'Example Utilities Co',
  '1 Main St', 'Pineville', 'CO', '80001', '555-0102', 'operator@example.com', 1, '', 0, 1, 0, '', 0, 0, 0, 0, NULL, NULL,
  '2020-01-01 00:00:00.000', '2050-01-01 13:00:00.000', '1900-01-01 00:00:00.000', 0),
 (3, 1001, 'locator1', 'Mvf#4', '2020-01-01 00:00:00.000', 'admin', '2020-01-01 00:00:00.000', 'admin', 'Lee Locator', 'Locator', 'Example Utilities Co',
  '', 'Pineville', 'CO', '80001', '555-0103', 'locator1@example.com', 1, 'North crew', 1, 1, 10, 'locator2', 0, 1, 0, 0, NULL, NULL,
  '2020-01-01 00:00:00.000', '2050-01-01 13:00:00.000', '1900-01-01 00:00:00.000', 0),
 (4, 1001, 'locator2', 'Mvf#5', '2020-01-01 00:00:00.000', 'admin', '2020-01-01 00:00:00.000', 'admin', 'Lou Locator', 'Locator', 'Example Utilities Co',
  '', 'Cedar Falls', 'CO', '80002', '555-0104', 'locator2@example.com', 1, 'South crew', 0, 2, 0, '', 0, 0, 0, 0, NULL, NULL,
  '2020-01-01 00:00:00.000', '2050-01-01 13:00:00.000', '1900-01-01 00:00:00.000', 0);
INSERT INTO User_EmailCC (cid, account, email) VALUES (1001, 'locator1', 'north-crew@example.com');
INSERT INTO User_Options (cid, account, opt_name, opt_value, updated, updated_by) VALUES
 (1001, 'admin', 'STARTUP_VIEW', '1', '2020-01-01 00:00:00.000', 'admin');
INSERT INTO Customer_Options (cid, opt_name, opt_value, updated, updated_by) VALUES
 (1001, 'DEFAULT_LOCAL_AREA_NAME', 'COUNTY WIDE', '2020-01-01 00:00:00.000', 'admin');

INSERT INTO Customer_MemberCodes (cid, center_id, member_code, description, created, created_by, updated, updated_by) VALUES
 (1001, 10, 'EXELEC01', 'Example Utilities electric', '2020-01-01 00:00:00.000', 'admin', NULL, NULL),
 (1001, 10, 'EXGAS01', 'Example Utilities gas', '2020-01-01 00:00:00.000', 'admin', NULL, NULL);
INSERT INTO Customer_ResponseCodes (cid, response_code, description, completes, created, created_by) VALUES
 (1001, '10', 'MARKED', 1, '2020-01-01 00:00:00.000', 'admin'), (1001, '20', 'CLEAR', 1, '2020-01-01 00:00:00.000', 'admin'),
 (1001, '30', 'NOT COMPLETE', 0, '2020-01-01 00:00:00.000', 'admin'), (1001, '99', 'CANCELLED', 1, '2020-01-01 00:00:00.000', 'admin');
INSERT INTO Customer_LocalAreas (cid, area_id, name, description, created, created_by) VALUES
 (1001, 1, 'NORTH', 'North of Main St', '2020-01-01 00:00:00.000', 'admin'), (1001, 2, 'SOUTH', 'South of Main St', '2020-01-01 00:00:00.000', 'admin');
INSERT INTO Customer_PosRespMapping (cid, center_id, resp_code, pos_resp_code) VALUES (1001, 10, '10', '10'), (1001, 10, '20', '20'), (1001, 10, '30', '30'), (1001, 10, '99', '99');
INSERT INTO Customer_PosRespAccounts (cid, center_id, member_code, account, password, resp_member_code) VALUES (1001, 10, 'EXGAS01', 'exgas', 'secret', 'EXGAS01');
INSERT INTO Customer_Email_Supplemental (cid, type, area_id, name, email, send_times, send_days, member_code) VALUES
 (1001, 'EMER', 1, 'Gas on-call', 'oncall@example.com', '6:30am-5:15pm', 'NYYYYYN', 'EXGAS01');

INSERT INTO AreaAssign (cid, area_id, weight, center_id, member_code, keyword, meet, state, county, place, subdivision, street, ticket_priority, ticket_type,
  created, created_by, updated, updated_by) VALUES
 (1001, 1, 10, 10, 'EXGAS01', '', '', 'CO', 'PINE RIDGE', 'PINEVILLE', '', '', '', '', '2020-01-01 00:00:00.000', 'admin', '2020-01-01 00:00:00.000', 'admin');
INSERT INTO AutoAssign (cid, account, weight, center_id, area_id, member_code, keyword, meet, state, county, place, subdivision, street, ticket_priority, ticket_type,
  created, created_by, updated, updated_by) VALUES
 (1001, 'locator2', 10, 10, 2, 'EXELEC01', '', '', 'CO', 'PINE RIDGE', 'CEDAR FALLS', '', '', '', '', '2020-01-01 00:00:00.000', 'admin', '2020-01-01 00:00:00.000', 'admin');
INSERT INTO AutoComplete (cid, response_code, enabled, weight, center_id, area_id, member_code, company, done_for, caller, caller_phone, state, county, place,
  address, street, subdivision, ticket_priority, ticket_type, work_type, keyword, created, created_by, updated, updated_by) VALUES
 (1001, '99', 1, 10, 10, 0, 'EXGAS01', '', '', '', '', 'CO', 'PINE RIDGE', '', '', '', '', '', 'CANCEL', '', '', '2020-01-01 00:00:00.000', 'admin', '2020-01-01 00:00:00.000', 'admin');
INSERT INTO AreaAssignGrids (cid, area_id, st, co, member_code, grid, weight) VALUES
 (1001, 1, '08', '901', 'EXGAS01', 'G0302', 10), (1001, 1, '08', '901', 'EXGAS01', 'G0303', 10), (1001, 2, '08', '901', 'EXGAS01', 'G0102', 10);
INSERT INTO AutoAssignGrids (cid, account, st, co, member_code, grid, weight) VALUES
 (1001, 'locator1', '08', '901', 'EXGAS01', 'G0302', 10), (1001, 'locator2', '08', '901', 'EXELEC01', 'G0102', 10);

-- Tickets: 1 IR (emergency), 2 AL, 3 PA, 4 CT, 5 IR (update of ticket 4's number, so 4 and 5 are related).
INSERT INTO Tickets (id, cid, tid, center_id, center, received, seq_num, seq_date, ticket, revision, type, priority, category, ticket_date, members, old_ticket,
  auto_assigns, duedate, caller, caller_phone, company, donefor, state, county, place, subdivision, address, street, intersection, cross1, cross2, location,
  work_date, work_type, hours_notice, legal, exp, boring, meet, extended_job, uob, lat_min, long_min, lat_max, long_max, grid_count, geocoded, geo_lat, geo_long,
  geo_grid, prop_update, prop_emer, prop_short, prop_rush, prop_late, prop_damage, prop_cancel, sys_id) VALUES
 (1, 1001, 1, 10, 'FRNC', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-1 hours'), '0101', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-1 hours'),
  'A000100001', '000', 'EMERGENCY', 'EMER', 'EMER', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-1 hours'), 'EXGAS01,EXELEC01', '', 'EXGAS01:locator1',
  strftime('%Y-%m-%d %H:%M:%f','now','localtime','+2 hours'), 'Sam Digger', '555-0200', 'Digger Excavating', 'City of Pineville', 'CO', 'PINE RIDGE', 'PINEVILLE',
  'Oak Park', '120', 'Main St', 'Oak Ave', 'Oak Ave', '', 'Broken water main, dig in front of 120 Main St',
  strftime('%Y-%m-%d %H:%M:%f','now','localtime','-1 hours'), 'WATER MAIN REPAIR', 0, '', '', 'N', 'N', 'N', '',
  39.1000, -105.0150, 39.1040, -105.0100, 1, 1, 39.1020, -105.0125, 'G0302', 0, 1, 0, 0, 0, 1, 0, 'S1'),
 (2, 1001, 2, 10, 'FRNC', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-1 days'), '0088', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-1 days'),
  'A000100002', '000', 'NORMAL', 'NORM', 'NORM', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-1 days'), 'EXGAS01', '', 'EXGAS01:locator1',
  strftime('%Y-%m-%d %H:%M:%f','now','localtime','+2 days'), 'Jo Builder', '555-0300', 'Builder Homes', 'Builder Homes', 'CO', 'PINE RIDGE', 'PINEVILLE',
  '', '210', 'Oak Ave', '', 'Main St', '1st St', 'Front and side yard of 210 Oak Ave',
  strftime('%Y-%m-%d %H:%M:%f','now','localtime','+2 days'), 'FENCE', 48, '', '', 'N', 'N', 'N', '',
  39.1100, -105.0020, 39.1140, -104.9980, 1, 1, 39.1120, -105.0000, 'G0303', 0, 0, 0, 0, 0, 0, 0, 'S1'),
 (3, 1001, 3, 10, 'FRNC', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-5 hours'), '0099', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-5 hours'),
  'A000100003', '000', 'NORMAL', 'RUSH', 'RUSH', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-5 hours'), 'EXGAS01,EXELEC01', '', '',
  strftime('%Y-%m-%d %H:%M:%f','now','localtime','+20 hours'), 'Kim Trench', '555-0400', 'Trench Co', 'Pine Ridge Power', 'CO', 'PINE RIDGE', 'CEDAR FALLS',
  '', '105', '1st St', '', 'Elm Rd', '', 'Along the south side of 1st St from 105 to 140',
  strftime('%Y-%m-%d %H:%M:%f','now','localtime','+20 hours'), 'CONDUIT', 24, '', '', 'Y', 'N', 'N', '',
  39.0390, -105.0470, 39.0420, -105.0400, 1, 1, 39.0405, -105.0435, 'G0102', 0, 0, 0, 1, 0, 0, 0, 'S1'),
 (4, 1001, 4, 10, 'FRNC', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-3 days'), '0042', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-3 days'),
  'A000100004', '000', 'NORMAL', 'NORM', 'NORM', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-3 days'), 'EXGAS01', '', '',
  strftime('%Y-%m-%d %H:%M:%f','now','localtime','-1 days'), 'Ray Post', '555-0500', 'Post Fencing', 'Ray Post', 'CO', 'PINE RIDGE', 'PINEVILLE',
  '', '150', 'Main St', '', 'Oak Ave', '', 'Rear yard of 150 Main St',
  strftime('%Y-%m-%d %H:%M:%f','now','localtime','-1 days'), 'FENCE', 48, '', '', 'N', 'N', 'N', '',
  39.1010, -105.0090, 39.1030, -105.0060, 1, 1, 39.1020, -105.0075, 'G0302', 0, 0, 0, 0, 0, 0, 0, 'S1'),
 (5, 1001, 5, 10, 'FRNC', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-2 hours'), '0102', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-2 hours'),
  'A000100004', '001', 'UPDATE', 'NORM', 'NORM', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-2 hours'), 'EXGAS01', 'A000100004', '',
  strftime('%Y-%m-%d %H:%M:%f','now','localtime','+2 days'), 'Ray Post', '555-0500', 'Post Fencing', 'Ray Post', 'CO', 'PINE RIDGE', 'PINEVILLE',
  '', '150', 'Main St', '', 'Oak Ave', '', 'Rear yard of 150 Main St, work continues',
  strftime('%Y-%m-%d %H:%M:%f','now','localtime','+2 days'), 'FENCE', 48, '', '', 'N', 'N', 'N', '',
  39.1010, -105.0090, 39.1030, -105.0060, 1, 1, 39.1020, -105.0075, 'G0302', 1, 0, 0, 0, 0, 0, 0, 'S1');

INSERT INTO Ticket_Text (cid, tid, subject, ticket_head, ticket_body) VALUES
 (1001, 1, 'EMERGENCY A000100001-000', 'FRNC 0101 EMERGENCY', 'Ticket: A000100001 Rev: 000' || char(13,10) || 'Type: EMERGENCY' || char(13,10) || 'Address: 120 Main St, PINEVILLE' || char(13,10) || 'Remarks: Broken water main, dig in front of 120 Main St'),
 (1001, 2, 'NORMAL A000100002-000', 'FRNC 0088 NORMAL', 'Ticket: A000100002 Rev: 000' || char(13,10) || 'Type: NORMAL' || char(13,10) || 'Address: 210 Oak Ave, PINEVILLE' || char(13,10) || 'Remarks: Fence, front and side yard'),
 (1001, 3, 'NORMAL A000100003-000', 'FRNC 0099 NORMAL', 'Ticket: A000100003 Rev: 000' || char(13,10) || 'Type: NORMAL (RUSH)' || char(13,10) || 'Address: 105 1st St, CEDAR FALLS' || char(13,10) || 'Remarks: Conduit along 1st St'),
 (1001, 4, 'NORMAL A000100004-000', 'FRNC 0042 NORMAL', 'Ticket: A000100004 Rev: 000' || char(13,10) || 'Type: NORMAL' || char(13,10) || 'Address: 150 Main St, PINEVILLE'),
 (1001, 5, 'UPDATE A000100004-001', 'FRNC 0102 UPDATE', 'Ticket: A000100004 Rev: 001' || char(13,10) || 'Type: UPDATE' || char(13,10) || 'Address: 150 Main St, PINEVILLE' || char(13,10) || 'Remarks: work continues');
INSERT INTO Ticket_Status (cid, tid, stage, printed_last, printed_last_by, viewed_last, viewed_last_by, updated, updated_by) VALUES
 (1001, 1, 'IR', NULL, NULL, NULL, NULL, strftime('%Y-%m-%d %H:%M:%f','now','localtime','-1 hours'), 'SYSTEM'),
 (1001, 2, 'AL', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-20 hours'), 'locator1', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-20 hours'), 'locator1', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-22 hours'), 'operator'),
 (1001, 3, 'PA', NULL, NULL, strftime('%Y-%m-%d %H:%M:%f','now','localtime','-4 hours'), 'operator', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-4 hours'), 'operator'),
 (1001, 4, 'CT', NULL, NULL, strftime('%Y-%m-%d %H:%M:%f','now','localtime','-2 days'), 'locator1', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-2 days'), 'locator1'),
 (1001, 5, 'IR', NULL, NULL, NULL, NULL, strftime('%Y-%m-%d %H:%M:%f','now','localtime','-2 hours'), 'SYSTEM');
INSERT INTO Ticket_Responses (cid, tid, area_id, member_code, stage, locator, assigned_date, date_located, response_code, response_date, work_done, contacted,
  work_done_type, work_done_feet, work_done_count, remarks, updated, updated_by) VALUES
 (1001, 1, 1, 'EXELEC01', 'IR', '', NULL, NULL, '', NULL, '', '', '', 0, 0, '', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-1 hours'), 'SYSTEM'),
 (1001, 1, 1, 'EXGAS01', 'IR', '', NULL, NULL, '', NULL, '', '', '', 0, 0, '', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-1 hours'), 'SYSTEM'),
 (1001, 2, 1, 'EXGAS01', 'AL', 'locator1', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-22 hours'), NULL, '', NULL, '', '', '', 0, 0, '', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-22 hours'), 'operator'),
 (1001, 3, 2, 'EXELEC01', 'IR', '', NULL, NULL, '', NULL, '', '', '', 0, 0, '', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-5 hours'), 'SYSTEM'),
 (1001, 3, 2, 'EXGAS01', 'AL', 'locator2', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-4 hours'), NULL, '', NULL, '', '', '', 0, 0, '', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-4 hours'), 'operator'),
 (1001, 4, 1, 'EXGAS01', 'CT', 'locator1', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-3 days'), strftime('%Y-%m-%d %H:%M:%f','now','localtime','-2 days'), '10',
  strftime('%Y-%m-%d %H:%M:%f','now','localtime','-2 days'), 'Marked gas service', 'Ray Post', 'PAINT', 60, 1, 'Marked with yellow paint', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-2 days'), 'locator1'),
 (1001, 5, 1, 'EXGAS01', 'IR', '', NULL, NULL, '', NULL, '', '', '', 0, 0, '', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-2 hours'), 'SYSTEM');
INSERT INTO Ticket_History (cid, tid, posted, posted_by, description) VALUES
 (1001, 1, strftime('%Y-%m-%d %H:%M:%f','now','localtime','-1 hours'), 'SYSTEM', 'Ticket received'),
 (1001, 2, strftime('%Y-%m-%d %H:%M:%f','now','localtime','-1 days'), 'SYSTEM', 'Ticket received'),
 (1001, 2, strftime('%Y-%m-%d %H:%M:%f','now','localtime','-22 hours'), 'operator', 'EXGAS01 assigned to locator1'),
 (1001, 3, strftime('%Y-%m-%d %H:%M:%f','now','localtime','-5 hours'), 'SYSTEM', 'Ticket received'),
 (1001, 3, strftime('%Y-%m-%d %H:%M:%f','now','localtime','-4 hours'), 'operator', 'EXGAS01 assigned to locator2'),
 (1001, 4, strftime('%Y-%m-%d %H:%M:%f','now','localtime','-3 days'), 'SYSTEM', 'Ticket received'),
 (1001, 4, strftime('%Y-%m-%d %H:%M:%f','now','localtime','-2 days'), 'locator1', 'EXGAS01 response 10 (MARKED)'),
 (1001, 5, strftime('%Y-%m-%d %H:%M:%f','now','localtime','-2 hours'), 'SYSTEM', 'Ticket received');
INSERT INTO Ticket_Notes (cid, tid, ticket_note, created, created_by, updated, updated_by) VALUES
 (1001, 2, 'Gate code 1234, dog in yard.', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-21 hours'), 'operator', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-21 hours'), 'operator'),
 (1001, 4, 'Customer met on site.', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-2 days'), 'locator1', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-2 days'), 'locator1');
INSERT INTO Ticket_Grids (cid, tid, grid) VALUES (1001, 1, 'G0302'), (1001, 2, 'G0303'), (1001, 3, 'G0102'), (1001, 4, 'G0302'), (1001, 5, 'G0302');
INSERT INTO Ticket_Polygons (cid, tid, shapestring) VALUES
 (1001, 1, '-105.015,39.1,-105.01,39.1,-105.01,39.104,-105.015,39.104,-105.015,39.1'),
 (1001, 2, '-105.002,39.11,-104.998,39.11,-104.998,39.114,-105.002,39.114,-105.002,39.11'),
 (1001, 3, '-105.047,39.039,-105.04,39.039,-105.04,39.042,-105.047,39.042,-105.047,39.039'),
 (1001, 4, '-105.009,39.101,-105.006,39.101,-105.006,39.103,-105.009,39.103,-105.009,39.101'),
 (1001, 5, '-105.009,39.101,-105.006,39.101,-105.006,39.103,-105.009,39.103,-105.009,39.101');
INSERT INTO Ticket_AutoAssign_Reports (cid, tid, report_text) VALUES
 (1001, 1, 'EXGAS01: grid G0302 -> locator1 (weight 10)' || char(13,10) || 'EXELEC01: no rule matched'),
 (1001, 2, 'EXGAS01: grid G0303 -> locator1 (weight 10)'),
 (1001, 3, NULL);
INSERT INTO Ticket_Attachments (cid, uid, tid, ticket, revision, account, queued, posted, client_filename, filename, filetype, mimetype, length, comment,
  attachment_type, thumbnail, data) VALUES
 (1001, 'seed-0001', 2, 'A000100002', '000', 'locator1', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-20 hours'), strftime('%Y-%m-%d %H:%M:%f','now','localtime','-20 hours'),
  'site.png', 'A000100002-000-site.png', 'PNG image', 'image/png', 117, 'Site photo', 'PHOTO',
  X'89504E470D0A1A0A0000000D4948445200000008000000080800000000E164E1570000003C49444154789C636090B389AA98B6E512838851405ECFAA13CF1834DC529A16ECBBF38B0122F1818F0122C1A2C400919030638048E8783140241CE20063E41FC177797FEA0000000049454E44AE426082',
  X'89504E470D0A1A0A0000000D4948445200000008000000080800000000E164E1570000003C49444154789C636090B389AA98B6E512838851405ECFAA13CF1834DC529A16ECBBF38B0122F1818F0122C1A2C400919030638048E8783140241CE20063E41FC177797FEA0000000049454E44AE426082');

INSERT INTO Messages (cid, center_id, received, mailto, subject, email_head, email_body) VALUES
 (1001, 10, strftime('%Y-%m-%d %H:%M:%f','now','localtime','start of month','+1 minutes'), 'tickets@example.com', 'FRNC monthly notice', 'From: FRNC', 'Scheduled maintenance this weekend.'),
 (1001, 10, strftime('%Y-%m-%d %H:%M:%f','now','localtime'), 'tickets@example.com', 'FRNC message: call back', 'From: FRNC', 'Please call the center about ticket A000100003.');
INSERT INTO EOD_Audit (cid, center_id, eod_date, received, subject, message, eod_audit, eod_audit_summary, processed) VALUES
 (1001, 10, strftime('%Y-%m-%d 00:00:00.000','now','localtime','-1 days'), strftime('%Y-%m-%d %H:%M:%f','now','localtime','start of day','-10 minutes'),
  'FRNC End of Day Audit', 'End of day audit for EXGAS01, EXELEC01', '0088 A000100002' || char(13,10) || '0099 A000100003', '2 tickets, 0 missing', 1);
INSERT INTO TM_Events (cid, created, module, type, description) VALUES
 (1001, strftime('%Y-%m-%d %H:%M:%f','now','localtime','start of day','+1 minutes'), 'MAIL', 'INFO', 'Mailbox checked'),
 (1001, strftime('%Y-%m-%d %H:%M:%f','now','localtime','start of day','+2 minutes'), 'PARSER', 'INFO', 'Ticket A000100005 parsed'),
 (1001, strftime('%Y-%m-%d %H:%M:%f','now','localtime','start of day','+3 minutes'), 'POSRESP', 'WARN', 'Positive response retry queued');
INSERT INTO Email_Received (cid, received, type) VALUES
 (1001, strftime('%Y-%m-%d %H:%M:%f','now','localtime','start of day','+1 minutes'), 'TKT'),
 (1001, strftime('%Y-%m-%d %H:%M:%f','now','localtime','start of day','+2 minutes'), 'TKT'),
 (1001, strftime('%Y-%m-%d %H:%M:%f','now','localtime','start of day','+3 minutes'), 'TKTDUPE'),
 (1001, strftime('%Y-%m-%d %H:%M:%f','now','localtime','start of day','+4 minutes'), 'MSG'),
 (1001, strftime('%Y-%m-%d %H:%M:%f','now','localtime','start of day','+5 minutes'), 'EOD');
INSERT INTO Queue_Messages (cid, tid, queued_date, delivered, delivered_date, delivery_response, failed_attempts, last_error, last_attempt, account, subject) VALUES
 (1001, 2, strftime('%Y-%m-%d %H:%M:%f','now','localtime','-22 hours'), 0, NULL, NULL, 1, 'Mail server busy', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-21 hours'), 'locator1', 'Ticket A000100002-000 assigned');
INSERT INTO Queue_PositiveResponse (cid, tid, queued, member_code, response_code, response_by, failed_attempts, last_error, last_attempt) VALUES
 (1001, 4, strftime('%Y-%m-%d %H:%M:%f','now','localtime','-2 days'), 'EXGAS01', '10', 'locator1', 0, NULL, NULL);
INSERT INTO Queue_Print (cid, account, tid, printed, loc_account, queued) VALUES
 (1001, 'operator', 2, 0, 'locator1', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-22 hours'));
INSERT INTO Report_Queue (cid, account, queued, run_at, status, email_report, report_id, report_name, report_title, report_input, report_format, report_filename,
  report_output, processed, processed_date) VALUES
 (1001, 'admin', strftime('%Y-%m-%d %H:%M:%f','now','localtime','-1 days'), strftime('%Y-%m-%d %H:%M:%f','now','localtime','-1 days'), 'DONE', 0, 'R100',
  'Daily Ticket Summary', 'Tickets yesterday', 'date=yesterday', 'TEXT', 'summary.txt', 'IR 2, AL 1, PA 1, CT 1', 1, strftime('%Y-%m-%d %H:%M:%f','now','localtime','-1 days'));

-- Map layers: the county is the square lon -105.10..-104.90, lat 39.00..39.20.
INSERT INTO gis_features (gis_state, gis_county, gis_layer, gis_kind, st, co, name, geom) VALUES
 ('CO', '', 'counties', 'poly', '08', '901', 'PINE RIDGE', '-105.1,39,-104.9,39,-104.9,39.2,-105.1,39.2,-105.1,39'),
 ('CO', '', 'counties', 'poly', '08', '902', 'ASPEN BASIN', '-104.9,39,-104.7,39,-104.7,39.2,-104.9,39.2,-104.9,39');
-- Grids: 4 x 4 cells of 0.05 degrees, G<row><col>, row 01 in the south, col 01 in the west.
WITH RECURSIVE r(i) AS (SELECT 1 UNION ALL SELECT i + 1 FROM r WHERE i < 4), c(j) AS (SELECT 1 UNION ALL SELECT j + 1 FROM c WHERE j < 4)
INSERT INTO gis_features (gis_state, gis_county, gis_layer, gis_kind, name, geom)
SELECT 'CO', 'PINE RIDGE', 'Grids', 'poly', printf('G%02d%02d', i, j),
  printf('%.2f,%.2f,%.2f,%.2f,%.2f,%.2f,%.2f,%.2f,%.2f,%.2f',
    -105.1 + 0.05 * (j - 1), 39 + 0.05 * (i - 1), -105.1 + 0.05 * j, 39 + 0.05 * (i - 1), -105.1 + 0.05 * j, 39 + 0.05 * i,
    -105.1 + 0.05 * (j - 1), 39 + 0.05 * i, -105.1 + 0.05 * (j - 1), 39 + 0.05 * (i - 1))
FROM r, c;
INSERT INTO gis_features (gis_state, gis_county, gis_layer, gis_kind, fullname, fename, fraddl, toaddl, fraddr, toaddr, strnum, geom) VALUES
 ('CO', 'PINE RIDGE', 'roads', 'line', 'Main St', 'Main', '100', '198', '101', '199', '100', '-105.1,39.1,-105,39.1'),
 ('CO', 'PINE RIDGE', 'roads', 'line', 'Main St', 'Main', '200', '298', '201', '299', '200', '-105,39.1,-104.9,39.1'),
 ('CO', 'PINE RIDGE', 'roads', 'line', 'Oak Ave', 'Oak', '100', '198', '101', '199', '100', '-105,39,-105,39.1'),
 ('CO', 'PINE RIDGE', 'roads', 'line', 'Oak Ave', 'Oak', '200', '298', '201', '299', '200', '-105,39.1,-105,39.2'),
 ('CO', 'PINE RIDGE', 'roads', 'line', '1st St', '1st', '100', '198', '101', '199', '100', '-105.1,39.05,-104.95,39.05'),
 ('CO', 'PINE RIDGE', 'roads', 'line', 'Elm Rd', 'Elm', '100', '298', '101', '299', '100', '-105.08,39.0,-105.04,39.08,-105.02,39.12');
INSERT INTO gis_features (gis_state, gis_county, gis_layer, gis_kind, name, geom) VALUES
 ('CO', 'PINE RIDGE', 'places', 'poly', 'PINEVILLE', '-105.02,39.08,-104.96,39.08,-104.96,39.13,-105.02,39.13,-105.02,39.08'),
 ('CO', 'PINE RIDGE', 'places', 'poly', 'CEDAR FALLS', '-105.06,39.02,-105.03,39.02,-105.03,39.06,-105.06,39.06,-105.06,39.02'),
 ('CO', 'PINE RIDGE', 'mcds', 'poly', 'NORTH DISTRICT', '-105.1,39.1,-104.9,39.1,-104.9,39.2,-105.1,39.2,-105.1,39.1'),
 ('CO', 'PINE RIDGE', 'mcds', 'poly', 'SOUTH DISTRICT', '-105.1,39,-104.9,39,-104.9,39.1,-105.1,39.1,-105.1,39');
