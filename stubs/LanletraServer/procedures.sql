-- Stand-in for the Lanletra application server, which can't be had: its stored procedures, as SQLite SQL.
--
-- Format: a line "-- PROCEDURE name @p1, @p2:date, @p3=default" starts a procedure; its statements
-- follow, separated by ';'. Arguments are given in call order. ":date" turns the client's culture
-- date text ("g" format) into the stored 'yyyy-MM-dd HH:mm:ss.fff' form, ":int" makes a number of a
-- quoted value; "=value" is the default for a missing trailing argument.
-- Every procedure can also use @now (server time, stored form), @today (midnight today),
-- @session_cid and @session_account (the authenticated caller).
-- A procedure whose first argument is @cid is refused unless @cid is the caller's customer.
-- The result of the EXEC is the last statement that returns rows.
-- "RC" below = one row: result_code (1 = success), result_text [, id, id2].
-- "-- SETUP" holds statements run once on each connection (temporary work tables).

-- SETUP
CREATE TEMP TABLE IF NOT EXISTS proc_result (result_code INT, result_text VARCHAR, id INT, id2 INT, count_proc INT, count_add INT, count_del INT);
CREATE TEMP TABLE IF NOT EXISTS proc_assign (result_code INT, result_text VARCHAR, alt_try BIT, alt_locator VARCHAR);
CREATE TEMP TABLE IF NOT EXISTS proc_grid_ops (op VARCHAR, weight INT, member_code VARCHAR COLLATE NOCASE, grid VARCHAR COLLATE NOCASE);

-- ===================================================================== session / refresh

-- PROCEDURE WTM_UserLogin @cid, @account, @app, @login_utc:date, @sysinfo
UPDATE Users SET last_on = @now WHERE cid = @cid AND account = @account;
INSERT INTO Login_Log (cid, account, app, login_utc, sysinfo) VALUES (@cid, @account, @app, @login_utc, @sysinfo);
SELECT 1 AS result_code, 'Login recorded' AS result_text;

-- PROCEDURE WTM_CLIENT_REFRESH_Tickets @cid, @user_id, @account=''
SELECT T.* FROM Tickets T JOIN Ticket_Status S ON S.cid = T.cid AND S.tid = T.tid
 WHERE T.cid = @cid AND S.stage <> 'CT' ORDER BY T.tid;

-- PROCEDURE WTM_CLIENT_REFRESH_Ticket_Status @cid, @user_id
SELECT S.* FROM Ticket_Status S WHERE S.cid = @cid AND S.stage <> 'CT' ORDER BY S.tid;

-- PROCEDURE WTM_CLIENT_REFRESH_Ticket_Responses @cid, @user_id
SELECT R.* FROM Ticket_Responses R JOIN Ticket_Status S ON S.cid = R.cid AND S.tid = R.tid
 WHERE R.cid = @cid AND S.stage <> 'CT' ORDER BY R.tid, R.member_code;

-- Locator refresh: tickets with an open response assigned to the locator (the user @user_id).
-- PROCEDURE WTM_LOCATOR_REFRESH_Tickets @cid, @user_id, @account=''
SELECT T.* FROM Tickets T WHERE T.cid = @cid AND T.tid IN
 (SELECT R.tid FROM Ticket_Responses R WHERE R.cid = @cid AND R.stage = 'AL'
   AND R.locator = (SELECT U.account FROM Users U WHERE U.id = @user_id AND U.cid = @cid))
 ORDER BY T.tid;

-- PROCEDURE WTM_LOCATOR_REFRESH_Ticket_Status @cid, @user_id
SELECT S.* FROM Ticket_Status S WHERE S.cid = @cid AND S.tid IN
 (SELECT R.tid FROM Ticket_Responses R WHERE R.cid = @cid AND R.stage = 'AL'
   AND R.locator = (SELECT U.account FROM Users U WHERE U.id = @user_id AND U.cid = @cid))
 ORDER BY S.tid;

-- @only_mine = 1: the locator's own responses; 0: every response of those tickets.
-- PROCEDURE WTM_LOCATOR_REFRESH_Ticket_Responses @cid, @user_id, @only_mine, @account
SELECT R.* FROM Ticket_Responses R WHERE R.cid = @cid AND R.tid IN
 (SELECT X.tid FROM Ticket_Responses X WHERE X.cid = @cid AND X.stage = 'AL'
   AND X.locator = (SELECT U.account FROM Users U WHERE U.id = @user_id AND U.cid = @cid))
 AND (@only_mine = 0 OR R.locator = (SELECT U.account FROM Users U WHERE U.id = @user_id AND U.cid = @cid))
 ORDER BY R.tid, R.member_code;

-- PROCEDURE WTM_CLIENT_REFRESH_Messages @cid, @from:date, @to:date
SELECT id, cid, center_id, received, mailto, subject FROM Messages
 WHERE cid = @cid AND received >= @from AND received < @to ORDER BY received;

-- PROCEDURE WTM_GET_OVERVIEW_TODAY @cid
SELECT received, type FROM Email_Received WHERE cid = @cid AND received >= @today ORDER BY received;

-- PROCEDURE WTM_GET_LOCATOR_WORKLOAD @cid
SELECT U.name, U.account, U.area_id, U.loc_limit, U.loc_alternate, U.loc_on_hold, U.loc_force_alternate, U.loc_vacation,
  U.loc_vacation_from, U.loc_vacation_to, U.last_on AS last_refresh,
  (SELECT COUNT(*) FROM Ticket_Responses R WHERE R.cid = U.cid AND R.locator = U.account AND R.stage = 'AL') AS count
 FROM Users U WHERE U.cid = @cid AND U.allowed = 1 AND U.ingroup LIKE 'LOCATOR%' ORDER BY U.name;

-- PROCEDURE WTM_GET_ResponseTranslation @cid
SELECT M.center_id, M.resp_code, M.pos_resp_code, C.completes, C.contacted_field_required, C.description
 FROM Customer_PosRespMapping M JOIN TM_CentersPosRespCodes C ON C.center_id = M.center_id AND C.code = M.pos_resp_code
 WHERE M.cid = @cid ORDER BY M.center_id, M.resp_code;

-- PROCEDURE WTM_GET_EOD_AUDIT_Stats @cid
SELECT strftime('%Y-%m', eod_date) AS month, COUNT(*) AS count FROM EOD_Audit WHERE cid = @cid GROUP BY 1 ORDER BY 1 DESC;

-- ===================================================================== ticket view / print

-- PROCEDURE WTM_Ticket_Viewed @cid, @login, @tid
UPDATE Ticket_Status SET viewed_last = @now, viewed_last_by = @login WHERE cid = @cid AND tid = @tid;
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code, CASE WHEN changes() = 1 THEN 'OK' ELSE 'Ticket not found' END AS result_text;

-- PROCEDURE WTM_Ticket_Printed @cid, @login, @tid
UPDATE Ticket_Status SET printed_last = @now, printed_last_by = @login WHERE cid = @cid AND tid = @tid;
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code, CASE WHEN changes() = 1 THEN 'OK' ELSE 'Ticket not found' END AS result_text;

-- @uid = '' for every attachment of the ticket; the thumbnail (or NULL) is always sent.
-- PROCEDURE WTM_GET_TICKET_ATTACHMENT_SUMMARY @cid, @tid, @uid='', @thumbnails=1
SELECT id, cid, uid, tid, ticket, revision, account, queued, posted, client_filename, filename, filetype, mimetype, length, comment,
  attachment_type, thumbnail FROM Ticket_Attachments
 WHERE cid = @cid AND tid = @tid AND (@uid = '' OR uid = @uid) ORDER BY id;

-- Every revision of the ticket's number (the caller skips its own tid).
-- PROCEDURE WTM_SELECT_RELATED_TICKETS @cid, @tid
SELECT T.tid, T.ticket, T.revision, T.seq_date, T.seq_num, T.type, T.priority, T.category, T.received FROM Tickets T
 WHERE T.cid = @cid AND T.ticket = (SELECT X.ticket FROM Tickets X WHERE X.cid = @cid AND X.tid = @tid) ORDER BY T.revision, T.tid;

-- PROCEDURE WTM_SELECT_RELATED_TICKET_RESPONSES @cid, @tid
SELECT R.tid, R.member_code, R.stage, R.locator, R.response_code, R.updated, R.updated_by, T.revision FROM Ticket_Responses R
 JOIN Tickets T ON T.cid = R.cid AND T.tid = R.tid
 WHERE R.cid = @cid AND T.ticket = (SELECT X.ticket FROM Tickets X WHERE X.cid = @cid AND X.tid = @tid) ORDER BY T.revision, R.member_code;

-- PROCEDURE WTM_GET_UserPrintQueue @cid, @account
SELECT id, cid, account, tid, printed, loc_account, queued FROM Queue_Print
 WHERE cid = @cid AND account = @account AND printed = 0 ORDER BY queued, id;

-- PROCEDURE WTM_SET_QueuePrintEntry @cid, @login, @id, @printed
UPDATE Queue_Print SET printed = @printed WHERE cid = @cid AND id = @id;
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code, CASE WHEN changes() = 1 THEN 'OK' ELSE 'Queue entry not found' END AS result_text;

-- PROCEDURE WTM_Ticket_Notes_INSERT @cid, @login, @rcid, @tid, @note
INSERT INTO Ticket_Notes (cid, tid, ticket_note, created, created_by, updated, updated_by)
 SELECT @cid, @tid, @note, @now, @login, @now, @login WHERE @rcid = @cid AND EXISTS (SELECT 1 FROM Tickets WHERE cid = @cid AND tid = @tid);
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code, CASE WHEN changes() = 1 THEN 'Note posted' ELSE 'Ticket not found' END AS result_text,
  CASE WHEN changes() = 1 THEN last_insert_rowid() ELSE 0 END AS id, @now AS time;

-- PROCEDURE WTM_Ticket_Notes_UPDATE @cid, @login, @id, @rcid, @tid, @note
UPDATE Ticket_Notes SET ticket_note = @note, updated = @now, updated_by = @login WHERE id = @id AND cid = @cid AND tid = @tid AND @rcid = @cid;
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code, CASE WHEN changes() = 1 THEN 'Note updated' ELSE 'Note not found' END AS result_text,
  @id AS id, @now AS time;

-- PROCEDURE WTM_Ticket_Notes_DELETE @cid, @login, @id, @rcid, @tid
DELETE FROM Ticket_Notes WHERE id = @id AND cid = @cid AND tid = @tid AND @rcid = @cid;
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code, CASE WHEN changes() = 1 THEN 'Note deleted' ELSE 'Note not found' END AS result_text,
  @id AS id, @now AS time;

-- One member response of a ticket is answered (FormPostResponseProcess, FormPostOfflineResponseProcess,
-- FormViewTicket_EditResponse). @locator '' keeps the response's locator; @work_done_feet and
-- @work_done_count below 0 keep theirs. A completing response code closes the response (CT); otherwise
-- it is AL when it has a locator, else IR. The ticket's stage is then recomputed (Ticket_StageCalc),
-- history and the note are written, and a positive response is queued where the customer's center uses
-- it. Refused, with nothing written: an unknown response, response code or locator; a locator answering
-- a member not assigned to them without LOC_CAN_RESPOND_ANY; Contacted missing where the center's
-- translation of the code requires it.
-- Result: result_code (1 = posted), result_text, TS_stage (ticket stage), TR_stage (response stage).

-- PROCEDURE WTM_Ticket_Response_POST @cid, @login, @tid:int, @response_id:int, @member_code, @response_code, @date_located:date, @locator, @work_done, @contacted, @remarks, @note, @work_done_type, @work_done_feet:int, @work_done_count:int
DELETE FROM proc_result;
INSERT INTO proc_result (result_code, result_text)
SELECT CASE WHEN err = '' THEN 1 ELSE 0 END,
       CASE WHEN err = '' THEN 'Response ' || @response_code || ' posted for ' || @member_code ELSE err END
FROM (SELECT
  CASE WHEN R.id IS NULL THEN 'Response not found'
       WHEN NOT EXISTS (SELECT 1 FROM Customer_ResponseCodes C WHERE C.cid = @cid AND C.response_code = @response_code)
            THEN 'Response code ' || @response_code || ' not found'
       WHEN @locator <> '' AND NOT EXISTS (SELECT 1 FROM Users U WHERE U.cid = @cid AND U.account = @locator AND U.allowed = 1 AND U.ingroup LIKE 'LOCATOR%')
            THEN 'Locator ' || @locator || ' not found'
       WHEN (SELECT ingroup FROM Users WHERE cid = @cid AND account = @login) LIKE 'LOCATOR%' AND (R.stage = 'IR' OR R.locator <> @login)
            AND IFNULL((SELECT opt_value FROM Customer_Options WHERE cid = @cid AND opt_name = 'LOC_CAN_RESPOND_ANY'),
                       (SELECT def_value FROM Customer_OptionsCatalog WHERE opt_name = 'LOC_CAN_RESPOND_ANY')) IS NOT '1'
            THEN 'You may only respond for members assigned to you'
       WHEN TRIM(@contacted) = '' AND EXISTS (SELECT 1 FROM Customer_PosRespMapping M
              JOIN TM_CentersPosRespCodes P ON P.center_id = M.center_id AND P.code = M.pos_resp_code
              WHERE M.cid = @cid AND M.center_id = T.center_id AND M.resp_code = @response_code AND P.contacted_field_required = 1)
            THEN 'Contacted field required for selected response code.'
       ELSE '' END AS err
 FROM (SELECT 1) AS one
 LEFT JOIN Ticket_Responses R ON R.id = @response_id AND R.cid = @cid AND R.tid = @tid AND R.member_code = @member_code
 LEFT JOIN Tickets T ON T.cid = @cid AND T.tid = @tid);
UPDATE Ticket_Responses SET
  stage = CASE WHEN (SELECT MAX(completes) FROM Customer_ResponseCodes WHERE cid = @cid AND response_code = @response_code) = 1 THEN 'CT'
               WHEN @locator <> '' OR locator <> '' THEN 'AL' ELSE 'IR' END,
  assigned_date = CASE WHEN @locator <> '' AND @locator <> locator THEN @now ELSE assigned_date END,
  locator = CASE WHEN @locator <> '' THEN (SELECT account FROM Users WHERE cid = @cid AND account = @locator) ELSE locator END,
  response_code = (SELECT response_code FROM Customer_ResponseCodes WHERE cid = @cid AND response_code = @response_code),
  date_located = @date_located, response_date = @now, work_done = @work_done, contacted = @contacted, remarks = @remarks,
  work_done_type = @work_done_type,
  work_done_feet = CASE WHEN @work_done_feet >= 0 THEN @work_done_feet ELSE work_done_feet END,
  work_done_count = CASE WHEN @work_done_count >= 0 THEN @work_done_count ELSE work_done_count END,
  updated = @now, updated_by = @login
 WHERE id = @response_id AND cid = @cid AND tid = @tid AND (SELECT result_code FROM proc_result) = 1;
UPDATE Ticket_Status SET stage = (SELECT C.stage FROM Ticket_StageCalc C WHERE C.cid = @cid AND C.tid = @tid), updated = @now, updated_by = @login
 WHERE cid = @cid AND tid = @tid AND (SELECT result_code FROM proc_result) = 1;
INSERT INTO Ticket_History (cid, tid, posted, posted_by, description)
 SELECT @cid, @tid, @now, @login, result_text FROM proc_result WHERE result_code = 1;
INSERT INTO Ticket_Notes (cid, tid, ticket_note, created, created_by, updated, updated_by)
 SELECT @cid, @tid, @note, @now, @login, @now, @login FROM proc_result WHERE result_code = 1 AND @note <> '';
INSERT INTO Queue_PositiveResponse (cid, tid, queued, member_code, response_code, response_by, failed_attempts)
 SELECT @cid, @tid, @now, @member_code,
   IFNULL((SELECT M.pos_resp_code FROM Customer_PosRespMapping M WHERE M.cid = @cid AND M.center_id = T.center_id AND M.resp_code = @response_code), @response_code),
   @login, 0
 FROM proc_result P JOIN Tickets T ON T.cid = @cid AND T.tid = @tid
 JOIN Customer_Centers CC ON CC.cid = @cid AND CC.center_id = T.center_id AND CC.uses_posresp = 1
 WHERE P.result_code = 1;
SELECT result_code, result_text,
  IFNULL((SELECT stage FROM Ticket_Status WHERE cid = @cid AND tid = @tid), '') AS TS_stage,
  IFNULL((SELECT stage FROM Ticket_Responses WHERE id = @response_id AND cid = @cid), '') AS TR_stage
 FROM proc_result;

-- Assigns one member response to a locator. Unless @ignore_rules, a locator on hold, on vacation,
-- at the ticket limit or set to force his alternate refuses the ticket; the alternate (if any) is
-- offered back with alt_try = 1 and the client retries with it. The ticket is queued for printing
-- by each user who has auto-print on (AUTO_PRINT_AL = 1).
-- PROCEDURE WTM_IR_AssignLocator @cid, @login, @tid, @response_id, @member_code, @locator, @ignore_rules, @note
DELETE FROM proc_assign;
INSERT INTO proc_assign (result_code, result_text, alt_try, alt_locator)
SELECT CASE WHEN err <> '' OR rule <> '' THEN 0 ELSE 1 END,
       CASE WHEN err <> '' THEN err WHEN rule <> '' THEN rule ELSE @member_code || ' assigned to ' || @locator END,
       CASE WHEN err = '' AND rule <> '' AND alt <> '' AND alt <> @locator COLLATE NOCASE THEN 1 ELSE 0 END,
       CASE WHEN err = '' AND rule <> '' THEN alt ELSE '' END
FROM (SELECT
  CASE WHEN R.id IS NULL THEN 'Response not found'
       WHEN R.stage = 'CT' THEN 'Response is already complete'
       WHEN U.id IS NULL THEN 'Locator ' || @locator || ' not found'
       ELSE '' END AS err,
  CASE WHEN @ignore_rules <> 0 OR U.id IS NULL THEN ''
       WHEN U.loc_force_alternate = 1 AND U.loc_alternate <> '' THEN @locator || ' forwards tickets to ' || U.loc_alternate
       WHEN U.loc_on_hold = 1 THEN @locator || ' is on hold'
       WHEN U.loc_vacation = 1 AND @now >= IFNULL(U.loc_vacation_from, '') AND @now <= IFNULL(U.loc_vacation_to, '9999') THEN @locator || ' is on vacation'
       WHEN U.loc_limit > 0 AND (SELECT COUNT(*) FROM Ticket_Responses X WHERE X.cid = @cid AND X.locator = U.account AND X.stage = 'AL'
              AND X.id <> @response_id) >= U.loc_limit THEN @locator || ' has reached the limit of ' || U.loc_limit || ' tickets'
       ELSE '' END AS rule,
  IFNULL(U.loc_alternate, '') AS alt
 FROM (SELECT 1) AS one
 LEFT JOIN Ticket_Responses R ON R.id = @response_id AND R.cid = @cid AND R.tid = @tid
 LEFT JOIN Users U ON U.cid = @cid AND U.account = @locator AND U.allowed = 1 AND U.ingroup LIKE 'LOCATOR%');
UPDATE Ticket_Responses SET stage = 'AL', locator = (SELECT account FROM Users WHERE cid = @cid AND account = @locator), assigned_date = @now,
  updated = @now, updated_by = @login
 WHERE id = @response_id AND cid = @cid AND tid = @tid AND (SELECT result_code FROM proc_assign) = 1;
UPDATE Ticket_Status SET stage = (SELECT C.stage FROM Ticket_StageCalc C WHERE C.cid = @cid AND C.tid = @tid), updated = @now, updated_by = @login
 WHERE cid = @cid AND tid = @tid AND (SELECT result_code FROM proc_assign) = 1;
INSERT INTO Ticket_History (cid, tid, posted, posted_by, description)
 SELECT @cid, @tid, @now, @login, result_text FROM proc_assign WHERE result_code = 1;
INSERT INTO Ticket_Notes (cid, tid, ticket_note, created, created_by, updated, updated_by)
 SELECT @cid, @tid, @note, @now, @login, @now, @login FROM proc_assign WHERE result_code = 1 AND @note <> '';
INSERT INTO Queue_Print (cid, account, tid, printed, loc_account, queued)
 SELECT @cid, O.account, @tid, 0, U.account, @now FROM proc_assign P JOIN Users U ON U.cid = @cid AND U.account = @locator
 JOIN User_Options O ON O.cid = @cid AND O.opt_name = 'AUTO_PRINT_AL' AND O.opt_value = '1' WHERE P.result_code = 1;
INSERT INTO Queue_Messages (cid, tid, queued_date, delivered, failed_attempts, account, subject)
 SELECT @cid, @tid, @now, 0, 0, U.account, 'Ticket ' || T.ticket || '-' || T.revision || ' assigned (' || @member_code || ')'
 FROM proc_assign P JOIN Users U ON U.cid = @cid AND U.account = @locator JOIN Tickets T ON T.cid = @cid AND T.tid = @tid
 WHERE P.result_code = 1 AND U.loc_email_tickets = 1;
SELECT result_code, result_text, IFNULL((SELECT stage FROM Ticket_Status WHERE cid = @cid AND tid = @tid), '') AS TS_stage, alt_try, alt_locator
 FROM proc_assign;

-- ===================================================================== queues, reports, audits

-- PROCEDURE WTM_GET_QueueMessages @cid
SELECT Q.id, Q.cid, Q.tid, Q.queued_date, Q.delivered, Q.delivered_date, Q.delivery_response, Q.failed_attempts, Q.last_error, Q.last_attempt,
  Q.account, Q.subject, T.center, T.center_id, T.ticket, T.revision
 FROM Queue_Messages Q JOIN Tickets T ON T.cid = Q.cid AND T.tid = Q.tid WHERE Q.cid = @cid ORDER BY Q.queued_date, Q.id;

-- @ids = 'id,id,...'
-- PROCEDURE WTM_Queue_Messages_REMOVE @cid, @login, @ids
DELETE FROM Queue_Messages WHERE cid = @cid AND instr(',' || replace(@ids, ' ', '') || ',', ',' || id || ',') > 0;
SELECT 1 AS result_code, changes() || ' message(s) removed' AS result_text;

-- PROCEDURE WTM_GET_QueuePositiveResponse @cid
SELECT Q.id, Q.cid, Q.tid, Q.queued, Q.member_code, Q.response_code, Q.response_by, Q.failed_attempts, Q.last_error, Q.last_attempt,
  T.center, T.center_id, T.ticket, T.revision
 FROM Queue_PositiveResponse Q JOIN Tickets T ON T.cid = Q.cid AND T.tid = Q.tid WHERE Q.cid = @cid ORDER BY Q.queued, Q.id;

-- Audits of the month range [@from, @to).
-- PROCEDURE WTM_GET_EOD_Audit_View @cid, @from:date, @to:date
SELECT id, cid, center_id, eod_date, received, subject, eod_audit_summary, processed, eod_audit FROM EOD_Audit
 WHERE cid = @cid AND eod_date >= min(@from, @to) AND eod_date < max(@from, @to) ORDER BY eod_date DESC, id;

-- The caller's own reports queued between the two dates (sent earlier bound first).
-- PROCEDURE WTM_GET_ReportList @account, @from:date, @to:date
SELECT * FROM Report_Queue WHERE cid = @session_cid AND account = @account
 AND queued >= min(@from, @to) AND queued <= max(@from, @to) ORDER BY queued DESC, id;

-- ===================================================================== users and options

-- @area_id = -1 for every area.
-- PROCEDURE WTM_GET_Users @cid, @area_id, @account=''
SELECT * FROM Users WHERE cid = @cid AND (@area_id = -1 OR area_id = @area_id) AND (@account = '' OR account = @account) ORDER BY account;

-- PROCEDURE WTM_GetUserEmailCC @cid, @account
SELECT email FROM User_EmailCC WHERE cid = @cid AND account = @account ORDER BY id;

-- PROCEDURE WTM_GetUserEmailsALL @cid
SELECT email FROM Users WHERE cid = @cid AND email <> '' UNION SELECT email FROM User_EmailCC WHERE cid = @cid AND email <> '' ORDER BY 1;

-- @emailcc = the CC addresses, each right-padded to 80 characters.
-- PROCEDURE WTM_Users_INSERT @cid, @login, @ucid, @account, @password, @created:date, @created_by, @updated:date, @updated_by, @name, @ingroup, @company, @address1, @address2, @city, @state, @zip, @phone, @fax, @pager, @cell, @email, @allowed, @remarks, @email_notify, @area_id, @loc_limit, @loc_alternate, @loc_force_alternate, @loc_email_tickets, @loc_on_hold, @loc_vacation, @vac_from:date, @vac_to:date, @enable_pro, @emailcc
DELETE FROM proc_result;
INSERT INTO proc_result (result_code, result_text, id)
SELECT CASE WHEN @ucid <> @cid OR trim(@account) = '' OR EXISTS (SELECT 1 FROM Users WHERE account = trim(@account)) THEN 0 ELSE 1 END,
       CASE WHEN @ucid <> @cid THEN 'Wrong customer' WHEN trim(@account) = '' THEN 'Account name is empty'
            WHEN EXISTS (SELECT 1 FROM Users WHERE account = trim(@account)) THEN 'Account ' || @account || ' already exists' ELSE 'User added' END, 0;
INSERT INTO Users (cid, account, password, created, created_by, updated, updated_by, name, ingroup, company, address1, address2, city, state, zip,
  phone, fax, pager, cell, email, allowed, remarks, email_notify, area_id, loc_limit, loc_alternate, loc_force_alternate, loc_email_tickets,
  loc_on_hold, loc_vacation, loc_vacation_from, loc_vacation_to, birth, death, last_on, enable_pro)
SELECT @cid, trim(@account), @password, @now, @login, @now, @login, @name, @ingroup, @company, @address1, @address2, @city, @state, @zip,
  @phone, @fax, @pager, @cell, @email, @allowed, @remarks, @email_notify, @area_id, @loc_limit, @loc_alternate, @loc_force_alternate, @loc_email_tickets,
  @loc_on_hold, @loc_vacation, @vac_from, @vac_to, @now, '2050-01-01 13:00:00.000', '1900-01-01 00:00:00.000', @enable_pro
 FROM proc_result WHERE result_code = 1;
UPDATE proc_result SET id = last_insert_rowid() WHERE result_code = 1;
WITH RECURSIVE k(n) AS (SELECT 0 UNION ALL SELECT n + 1 FROM k WHERE (n + 1) * 80 < length(@emailcc))
INSERT INTO User_EmailCC (cid, account, email)
 SELECT @cid, trim(@account), trim(substr(@emailcc, n * 80 + 1, 80)) FROM k
 WHERE trim(substr(@emailcc, n * 80 + 1, 80)) <> '' AND (SELECT result_code FROM proc_result) = 1;
SELECT result_code, result_text, id FROM proc_result;

-- PROCEDURE WTM_Users_UPDATE @cid, @login, @id, @ucid, @account, @password, @name, @ingroup, @company, @address1, @address2, @city, @state, @zip, @phone, @fax, @pager, @cell, @email, @allowed, @remarks, @email_notify, @area_id, @loc_limit, @loc_alternate, @loc_force_alternate, @loc_email_tickets, @loc_on_hold, @loc_vacation, @vac_from:date, @vac_to:date, @enable_pro, @emailcc
DELETE FROM proc_result;
INSERT INTO proc_result (result_code, result_text, id)
SELECT CASE WHEN @ucid <> @cid OR NOT EXISTS (SELECT 1 FROM Users WHERE id = @id AND cid = @cid)
              OR EXISTS (SELECT 1 FROM Users WHERE account = trim(@account) AND id <> @id) OR trim(@account) = '' THEN 0 ELSE 1 END,
       CASE WHEN @ucid <> @cid OR NOT EXISTS (SELECT 1 FROM Users WHERE id = @id AND cid = @cid) THEN 'User not found'
            WHEN trim(@account) = '' THEN 'Account name is empty'
            WHEN EXISTS (SELECT 1 FROM Users WHERE account = trim(@account) AND id <> @id) THEN 'Account ' || @account || ' already exists'
            ELSE 'User updated' END, @id;
DELETE FROM User_EmailCC WHERE cid = @cid AND account = (SELECT account FROM Users WHERE id = @id AND cid = @cid)
 AND (SELECT result_code FROM proc_result) = 1;
UPDATE Users SET account = trim(@account), password = @password, updated = @now, updated_by = @login, name = @name, ingroup = @ingroup,
  company = @company, address1 = @address1, address2 = @address2, city = @city, state = @state, zip = @zip, phone = @phone, fax = @fax,
  pager = @pager, cell = @cell, email = @email, allowed = @allowed, remarks = @remarks, email_notify = @email_notify, area_id = @area_id,
  loc_limit = @loc_limit, loc_alternate = @loc_alternate, loc_force_alternate = @loc_force_alternate, loc_email_tickets = @loc_email_tickets,
  loc_on_hold = @loc_on_hold, loc_vacation = @loc_vacation, loc_vacation_from = @vac_from, loc_vacation_to = @vac_to, enable_pro = @enable_pro
 WHERE id = @id AND cid = @cid AND (SELECT result_code FROM proc_result) = 1;
WITH RECURSIVE k(n) AS (SELECT 0 UNION ALL SELECT n + 1 FROM k WHERE (n + 1) * 80 < length(@emailcc))
INSERT INTO User_EmailCC (cid, account, email)
 SELECT @cid, trim(@account), trim(substr(@emailcc, n * 80 + 1, 80)) FROM k
 WHERE trim(substr(@emailcc, n * 80 + 1, 80)) <> '' AND (SELECT result_code FROM proc_result) = 1;
SELECT result_code, result_text, id FROM proc_result;

-- Refuses SYSOP accounts and locators that still hold open tickets; removes the user's rules and settings.
-- PROCEDURE WTM_Users_DELETE @cid, @login, @id, @ucid, @account
DELETE FROM proc_result;
INSERT INTO proc_result (result_code, result_text)
SELECT CASE WHEN U.id IS NULL OR U.ingroup = 'SYSOP' OR EXISTS (SELECT 1 FROM Ticket_Responses R WHERE R.cid = @cid AND R.locator = U.account AND R.stage = 'AL')
            THEN 0 ELSE 1 END,
       CASE WHEN U.id IS NULL THEN 'User not found' WHEN U.ingroup = 'SYSOP' THEN 'SYSOP accounts cannot be deleted'
            WHEN EXISTS (SELECT 1 FROM Ticket_Responses R WHERE R.cid = @cid AND R.locator = U.account AND R.stage = 'AL')
            THEN U.account || ' still has open tickets; reassign them first' ELSE 'User deleted' END
 FROM (SELECT 1) AS one LEFT JOIN Users U ON U.id = @id AND U.cid = @cid AND U.cid = @ucid AND U.account = @account;
DELETE FROM AutoAssign WHERE cid = @cid AND account = @account AND (SELECT result_code FROM proc_result) = 1;
DELETE FROM AutoAssignGrids WHERE cid = @cid AND account = @account AND (SELECT result_code FROM proc_result) = 1;
DELETE FROM User_Options WHERE cid = @cid AND account = @account AND (SELECT result_code FROM proc_result) = 1;
DELETE FROM User_EmailCC WHERE cid = @cid AND account = @account AND (SELECT result_code FROM proc_result) = 1;
DELETE FROM Users WHERE id = @id AND cid = @cid AND (SELECT result_code FROM proc_result) = 1;
SELECT result_code, result_text FROM proc_result;

-- The option belongs to @login.
-- PROCEDURE WTM_SET_UserOption @cid, @login, @opt_name, @opt_value
INSERT INTO User_Options (cid, account, opt_name, opt_value, updated, updated_by)
 SELECT @cid, @login, @opt_name, @opt_value, @now, @login WHERE EXISTS (SELECT 1 FROM User_OptionsCatalog WHERE opt_name = @opt_name)
 ON CONFLICT (cid, account, opt_name) DO UPDATE SET opt_value = excluded.opt_value, updated = excluded.updated, updated_by = excluded.updated_by;
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code, CASE WHEN changes() = 1 THEN 'OK' ELSE 'Unknown option ' || @opt_name END AS result_text;

-- PROCEDURE WTM_SET_CustomerOption @cid, @login, @opt_name, @opt_value
INSERT INTO Customer_Options (cid, opt_name, opt_value, updated, updated_by)
 SELECT @cid, @opt_name, @opt_value, @now, @login WHERE EXISTS (SELECT 1 FROM Customer_OptionsCatalog WHERE opt_name = @opt_name)
 ON CONFLICT (cid, opt_name) DO UPDATE SET opt_value = excluded.opt_value, updated = excluded.updated, updated_by = excluded.updated_by;
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code, CASE WHEN changes() = 1 THEN 'OK' ELSE 'Unknown option ' || @opt_name END AS result_text;

-- PROCEDURE WTM_GET_CUSTOMER_EMAIL_SUPPLEMENTAL @cid
SELECT id, cid, type, area_id, name, email, send_times, send_days, member_code FROM Customer_Email_Supplemental WHERE cid = @cid ORDER BY type, name, id;

-- PROCEDURE WTM_Customer_Email_Supplemental_INSERT @cid, @login, @rcid, @type, @area_id, @name, @email, @send_times, @send_days, @member_code
INSERT INTO Customer_Email_Supplemental (cid, type, area_id, name, email, send_times, send_days, member_code)
 SELECT @cid, @type, @area_id, @name, @email, @send_times, @send_days, @member_code WHERE @rcid = @cid;
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code, CASE WHEN changes() = 1 THEN 'OK' ELSE 'Wrong customer' END AS result_text,
  CASE WHEN changes() = 1 THEN last_insert_rowid() ELSE 0 END AS id;

-- PROCEDURE WTM_Customer_Email_Supplemental_UPDATE @cid, @login, @id, @rcid, @type, @area_id, @name, @email, @send_times, @send_days, @member_code
UPDATE Customer_Email_Supplemental SET type = @type, area_id = @area_id, name = @name, email = @email, send_times = @send_times,
  send_days = @send_days, member_code = @member_code WHERE id = @id AND cid = @cid AND @rcid = @cid;
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code, CASE WHEN changes() = 1 THEN 'OK' ELSE 'Entry not found' END AS result_text;

-- PROCEDURE WTM_Customer_Email_Supplemental_DELETE @cid, @login, @id, @rcid, @type, @email
DELETE FROM Customer_Email_Supplemental WHERE id = @id AND cid = @cid AND @rcid = @cid;
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code, CASE WHEN changes() = 1 THEN 'OK' ELSE 'Entry not found' END AS result_text;

-- ===================================================================== customer tables

-- PROCEDURE WTM_CustomerMemberCodes_INSERT @cid, @login, @rcid, @center_id, @member_code, @description
INSERT INTO Customer_MemberCodes (cid, center_id, member_code, description, created, created_by)
 SELECT @cid, @center_id, @member_code, @description, @now, @login WHERE @rcid = @cid AND trim(@member_code) <> ''
  AND NOT EXISTS (SELECT 1 FROM Customer_MemberCodes WHERE cid = @cid AND center_id = @center_id AND member_code = @member_code);
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code,
  CASE WHEN changes() = 1 THEN 'OK' ELSE 'Member code ' || @member_code || ' already exists or is empty' END AS result_text,
  CASE WHEN changes() = 1 THEN last_insert_rowid() ELSE 0 END AS id;

-- PROCEDURE WTM_CustomerMemberCodes_UPDATE @cid, @login, @id, @rcid, @center_id, @member_code, @description
UPDATE Customer_MemberCodes SET center_id = @center_id, member_code = @member_code, description = @description, updated = @now, updated_by = @login
 WHERE id = @id AND cid = @cid AND @rcid = @cid
  AND NOT EXISTS (SELECT 1 FROM Customer_MemberCodes X WHERE X.cid = @cid AND X.center_id = @center_id AND X.member_code = @member_code AND X.id <> @id);
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code,
  CASE WHEN changes() = 1 THEN 'OK' ELSE 'Member code not found or already in use' END AS result_text;

-- PROCEDURE WTM_CustomerMemberCodes_DELETE @cid, @login, @id, @rcid, @center_id, @member_code
DELETE FROM Customer_MemberCodes WHERE id = @id AND cid = @cid AND @rcid = @cid AND center_id = @center_id AND member_code = @member_code;
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code, CASE WHEN changes() = 1 THEN 'OK' ELSE 'Member code not found' END AS result_text;

-- PROCEDURE WTM_CustomerResponseCodes_INSERT @cid, @login, @rcid, @response_code, @description, @completes
INSERT INTO Customer_ResponseCodes (cid, response_code, description, completes, created, created_by)
 SELECT @cid, @response_code, @description, @completes, @now, @login WHERE @rcid = @cid AND trim(@response_code) <> ''
  AND NOT EXISTS (SELECT 1 FROM Customer_ResponseCodes WHERE cid = @cid AND response_code = @response_code);
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code,
  CASE WHEN changes() = 1 THEN 'OK' ELSE 'Response code ' || @response_code || ' already exists or is empty' END AS result_text,
  CASE WHEN changes() = 1 THEN last_insert_rowid() ELSE 0 END AS id;

-- PROCEDURE WTM_CustomerResponseCodes_UPDATE @cid, @login, @id, @rcid, @response_code, @description, @completes
UPDATE Customer_ResponseCodes SET response_code = @response_code, description = @description, completes = @completes
 WHERE id = @id AND cid = @cid AND @rcid = @cid
  AND NOT EXISTS (SELECT 1 FROM Customer_ResponseCodes X WHERE X.cid = @cid AND X.response_code = @response_code AND X.id <> @id);
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code,
  CASE WHEN changes() = 1 THEN 'OK' ELSE 'Response code not found or already in use' END AS result_text;

-- PROCEDURE WTM_CustomerResponseCodes_DELETE @cid, @login, @id, @rcid, @response_code
DELETE FROM Customer_ResponseCodes WHERE id = @id AND cid = @cid AND @rcid = @cid AND response_code = @response_code;
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code, CASE WHEN changes() = 1 THEN 'OK' ELSE 'Response code not found' END AS result_text;

-- id2 = the new area_id (next free one of the customer, from 1).
-- PROCEDURE WTM_CustomerLocalAreas_INSERT @cid, @login, @rcid, @name, @description
INSERT INTO Customer_LocalAreas (cid, area_id, name, description, created, created_by)
 SELECT @cid, IFNULL((SELECT MAX(area_id) FROM Customer_LocalAreas WHERE cid = @cid), 0) + 1, @name, @description, @now, @login
 WHERE @rcid = @cid AND trim(@name) <> '' AND NOT EXISTS (SELECT 1 FROM Customer_LocalAreas WHERE cid = @cid AND name = @name);
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code,
  CASE WHEN changes() = 1 THEN 'OK' ELSE 'Local area ' || @name || ' already exists or is empty' END AS result_text,
  CASE WHEN changes() = 1 THEN last_insert_rowid() ELSE 0 END AS id,
  CASE WHEN changes() = 1 THEN (SELECT area_id FROM Customer_LocalAreas WHERE id = last_insert_rowid()) ELSE 0 END AS id2;

-- PROCEDURE WTM_CustomerLocalAreas_UPDATE @cid, @login, @id, @rcid, @area_id, @name, @description
UPDATE Customer_LocalAreas SET name = @name, description = @description WHERE id = @id AND cid = @cid AND @rcid = @cid AND area_id = @area_id
  AND NOT EXISTS (SELECT 1 FROM Customer_LocalAreas X WHERE X.cid = @cid AND X.name = @name AND X.id <> @id);
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code, CASE WHEN changes() = 1 THEN 'OK' ELSE 'Local area not found or name in use' END AS result_text;

-- Removing an area also removes its assignment rules and grids; its users fall back to the default area 0.
-- PROCEDURE WTM_CustomerLocalAreas_DELETE @cid, @login, @id, @rcid, @area_id, @name
DELETE FROM proc_result;
INSERT INTO proc_result (result_code, result_text)
 SELECT CASE WHEN EXISTS (SELECT 1 FROM Customer_LocalAreas WHERE id = @id AND cid = @cid AND area_id = @area_id) AND @rcid = @cid THEN 1 ELSE 0 END,
        CASE WHEN EXISTS (SELECT 1 FROM Customer_LocalAreas WHERE id = @id AND cid = @cid AND area_id = @area_id) AND @rcid = @cid THEN 'OK' ELSE 'Local area not found' END;
DELETE FROM AreaAssign WHERE cid = @cid AND area_id = @area_id AND (SELECT result_code FROM proc_result) = 1;
DELETE FROM AreaAssignGrids WHERE cid = @cid AND area_id = @area_id AND (SELECT result_code FROM proc_result) = 1;
UPDATE Users SET area_id = 0 WHERE cid = @cid AND area_id = @area_id AND (SELECT result_code FROM proc_result) = 1;
DELETE FROM Customer_LocalAreas WHERE id = @id AND cid = @cid AND (SELECT result_code FROM proc_result) = 1;
SELECT result_code, result_text FROM proc_result;

-- PROCEDURE WTM_CustomerPosRespAccounts_INSERT @cid, @login, @rcid, @center_id, @member_code, @account, @password, @resp_member_code
INSERT INTO Customer_PosRespAccounts (cid, center_id, member_code, account, password, resp_member_code)
 SELECT @cid, @center_id, @member_code, @account, @password, @resp_member_code WHERE @rcid = @cid
  AND NOT EXISTS (SELECT 1 FROM Customer_PosRespAccounts WHERE cid = @cid AND center_id = @center_id AND member_code = @member_code);
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code,
  CASE WHEN changes() = 1 THEN 'OK' ELSE 'An account for ' || @member_code || ' already exists' END AS result_text,
  CASE WHEN changes() = 1 THEN last_insert_rowid() ELSE 0 END AS id;

-- PROCEDURE WTM_CustomerPosRespAccounts_UPDATE @cid, @login, @id, @rcid, @center_id, @member_code, @account, @password, @resp_member_code
UPDATE Customer_PosRespAccounts SET center_id = @center_id, member_code = @member_code, account = @account, password = @password,
  resp_member_code = @resp_member_code WHERE id = @id AND cid = @cid AND @rcid = @cid;
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code, CASE WHEN changes() = 1 THEN 'OK' ELSE 'Account not found' END AS result_text;

-- PROCEDURE WTM_CustomerPosRespMapping_INSERT @cid, @login, @rcid, @center_id, @resp_code, @pos_resp_code
INSERT INTO Customer_PosRespMapping (cid, center_id, resp_code, pos_resp_code)
 SELECT @cid, @center_id, @resp_code, @pos_resp_code WHERE @rcid = @cid
  AND EXISTS (SELECT 1 FROM TM_CentersPosRespCodes WHERE center_id = @center_id AND code = @pos_resp_code)
  AND NOT EXISTS (SELECT 1 FROM Customer_PosRespMapping WHERE cid = @cid AND center_id = @center_id AND resp_code = @resp_code);
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code,
  CASE WHEN changes() = 1 THEN 'OK' ELSE 'Translation for ' || @resp_code || ' exists or the +Response code is unknown' END AS result_text,
  CASE WHEN changes() = 1 THEN last_insert_rowid() ELSE 0 END AS id;

-- PROCEDURE WTM_CustomerPosRespMapping_UPDATE @cid, @login, @id, @rcid, @center_id, @resp_code, @pos_resp_code
UPDATE Customer_PosRespMapping SET center_id = @center_id, resp_code = @resp_code, pos_resp_code = @pos_resp_code
 WHERE id = @id AND cid = @cid AND @rcid = @cid AND EXISTS (SELECT 1 FROM TM_CentersPosRespCodes WHERE center_id = @center_id AND code = @pos_resp_code);
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code,
  CASE WHEN changes() = 1 THEN 'OK' ELSE 'Translation not found or the +Response code is unknown' END AS result_text;

-- ===================================================================== assignment rules and grids

-- PROCEDURE WTM_GET_AreaAssign @cid
SELECT * FROM AreaAssign WHERE cid = @cid ORDER BY area_id, weight DESC, id;

-- PROCEDURE WTM_GET_AutoAssign @cid
SELECT * FROM AutoAssign WHERE cid = @cid ORDER BY account, weight DESC, id;

-- PROCEDURE WTM_GET_AutoComplete @cid
SELECT * FROM AutoComplete WHERE cid = @cid ORDER BY response_code, weight DESC, id;

-- PROCEDURE WTM_AreaAssign_INSERT @cid, @login, @rcid, @area_id, @weight, @center_id, @member_code, @keyword, @meet, @state, @county, @place, @subdivision, @street, @ticket_priority, @ticket_type
INSERT INTO AreaAssign (cid, area_id, weight, center_id, member_code, keyword, meet, state, county, place, subdivision, street, ticket_priority, ticket_type,
  created, created_by, updated, updated_by)
 SELECT @cid, @area_id, @weight, @center_id, @member_code, @keyword, @meet, @state, @county, @place, @subdivision, @street, @ticket_priority, @ticket_type,
  @now, @login, @now, @login WHERE @rcid = @cid;
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code, CASE WHEN changes() = 1 THEN 'OK' ELSE 'Wrong customer' END AS result_text,
  CASE WHEN changes() = 1 THEN last_insert_rowid() ELSE 0 END AS id;

-- PROCEDURE WTM_AreaAssign_UPDATE @cid, @login, @id, @rcid, @area_id, @weight, @center_id, @member_code, @keyword, @meet, @state, @county, @place, @subdivision, @street, @ticket_priority, @ticket_type
UPDATE AreaAssign SET area_id = @area_id, weight = @weight, center_id = @center_id, member_code = @member_code, keyword = @keyword, meet = @meet,
  state = @state, county = @county, place = @place, subdivision = @subdivision, street = @street, ticket_priority = @ticket_priority,
  ticket_type = @ticket_type, updated = @now, updated_by = @login WHERE id = @id AND cid = @cid AND @rcid = @cid;
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code, CASE WHEN changes() = 1 THEN 'OK' ELSE 'Rule not found' END AS result_text;

-- PROCEDURE WTM_AreaAssign_DELETE @cid, @login, @id, @rcid
DELETE FROM AreaAssign WHERE id = @id AND cid = @cid AND @rcid = @cid;
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code, CASE WHEN changes() = 1 THEN 'OK' ELSE 'Rule not found' END AS result_text;

-- PROCEDURE WTM_AutoAssign_INSERT @cid, @login, @rcid, @account, @weight, @center_id, @area_id, @member_code, @keyword, @meet, @state, @county, @place, @subdivision, @street, @ticket_priority, @ticket_type
INSERT INTO AutoAssign (cid, account, weight, center_id, area_id, member_code, keyword, meet, state, county, place, subdivision, street, ticket_priority,
  ticket_type, created, created_by, updated, updated_by)
 SELECT @cid, @account, @weight, @center_id, @area_id, @member_code, @keyword, @meet, @state, @county, @place, @subdivision, @street, @ticket_priority,
  @ticket_type, @now, @login, @now, @login WHERE @rcid = @cid AND EXISTS (SELECT 1 FROM Users WHERE cid = @cid AND account = @account);
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code, CASE WHEN changes() = 1 THEN 'OK' ELSE 'Locator ' || @account || ' not found' END AS result_text,
  CASE WHEN changes() = 1 THEN last_insert_rowid() ELSE 0 END AS id;

-- PROCEDURE WTM_AutoAssign_UPDATE @cid, @login, @id, @rcid, @account, @weight, @center_id, @area_id, @member_code, @keyword, @meet, @state, @county, @place, @subdivision, @street, @ticket_priority, @ticket_type
UPDATE AutoAssign SET account = @account, weight = @weight, center_id = @center_id, area_id = @area_id, member_code = @member_code, keyword = @keyword,
  meet = @meet, state = @state, county = @county, place = @place, subdivision = @subdivision, street = @street, ticket_priority = @ticket_priority,
  ticket_type = @ticket_type, updated = @now, updated_by = @login
 WHERE id = @id AND cid = @cid AND @rcid = @cid AND EXISTS (SELECT 1 FROM Users WHERE cid = @cid AND account = @account);
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code, CASE WHEN changes() = 1 THEN 'OK' ELSE 'Rule or locator not found' END AS result_text;

-- PROCEDURE WTM_AutoAssign_DELETE @cid, @login, @id, @rcid
DELETE FROM AutoAssign WHERE id = @id AND cid = @cid AND @rcid = @cid;
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code, CASE WHEN changes() = 1 THEN 'OK' ELSE 'Rule not found' END AS result_text;

-- PROCEDURE WTM_AutoComplete_INSERT @cid, @login, @rcid, @response_code, @enabled, @weight, @center_id, @area_id, @member_code, @company, @done_for, @caller, @caller_phone, @state, @county, @place, @address, @street, @subdivision, @ticket_priority, @ticket_type, @work_type, @keyword
INSERT INTO AutoComplete (cid, response_code, enabled, weight, center_id, area_id, member_code, company, done_for, caller, caller_phone, state, county,
  place, address, street, subdivision, ticket_priority, ticket_type, work_type, keyword, created, created_by, updated, updated_by)
 SELECT @cid, @response_code, @enabled, @weight, @center_id, @area_id, @member_code, @company, @done_for, @caller, @caller_phone, @state, @county,
  @place, @address, @street, @subdivision, @ticket_priority, @ticket_type, @work_type, @keyword, @now, @login, @now, @login
 WHERE @rcid = @cid AND EXISTS (SELECT 1 FROM Customer_ResponseCodes WHERE cid = @cid AND response_code = @response_code);
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code, CASE WHEN changes() = 1 THEN 'OK' ELSE 'Response code ' || @response_code || ' not found' END AS result_text,
  CASE WHEN changes() = 1 THEN last_insert_rowid() ELSE 0 END AS id;

-- PROCEDURE WTM_AutoComplete_UPDATE @cid, @login, @id, @rcid, @response_code, @enabled, @weight, @center_id, @area_id, @member_code, @company, @done_for, @caller, @caller_phone, @state, @county, @place, @address, @street, @subdivision, @ticket_priority, @ticket_type, @work_type, @keyword
UPDATE AutoComplete SET response_code = @response_code, enabled = @enabled, weight = @weight, center_id = @center_id, area_id = @area_id,
  member_code = @member_code, company = @company, done_for = @done_for, caller = @caller, caller_phone = @caller_phone, state = @state,
  county = @county, place = @place, address = @address, street = @street, subdivision = @subdivision, ticket_priority = @ticket_priority,
  ticket_type = @ticket_type, work_type = @work_type, keyword = @keyword, updated = @now, updated_by = @login
 WHERE id = @id AND cid = @cid AND @rcid = @cid AND EXISTS (SELECT 1 FROM Customer_ResponseCodes WHERE cid = @cid AND response_code = @response_code);
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code, CASE WHEN changes() = 1 THEN 'OK' ELSE 'Rule or response code not found' END AS result_text;

-- PROCEDURE WTM_AutoComplete_DELETE @cid, @login, @id, @rcid
DELETE FROM AutoComplete WHERE id = @id AND cid = @cid AND @rcid = @cid;
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code, CASE WHEN changes() = 1 THEN 'OK' ELSE 'Rule not found' END AS result_text;

-- PROCEDURE WTM_GET_AreaAssignGridStats @cid
SELECT st, co, area_id, member_code, COUNT(*) AS grids FROM AreaAssignGrids WHERE cid = @cid
 GROUP BY st, co, area_id, member_code ORDER BY st, co, area_id, member_code;

-- PROCEDURE WTM_GET_AutoAssignGridStats @cid
SELECT st, co, account, member_code, COUNT(*) AS grids FROM AutoAssignGrids WHERE cid = @cid
 GROUP BY st, co, account, member_code ORDER BY st, co, account, member_code;

-- PROCEDURE WTM_GET_AreaAssignGrids @cid, @area_id:int, @st, @co
SELECT weight, member_code, grid FROM AreaAssignGrids WHERE cid = @cid AND area_id = @area_id AND st = @st AND co = @co ORDER BY grid, member_code;

-- PROCEDURE WTM_GET_AutoAssignGrids @cid, @account, @st, @co
SELECT weight, member_code, grid FROM AutoAssignGrids WHERE cid = @cid AND account = @account AND st = @st AND co = @co ORDER BY grid, member_code;

-- @data = up to 100 records of 36 characters: op A (add) / D (delete), weight (3), member_code (16), grid (16).
-- result_code 0 = error; count_proc/count_add/count_del = records, adds, deletes.
-- PROCEDURE WTM_AreaAssign_PostGridSelections @cid, @login, @target_cid, @st, @co, @area_id, @data
DELETE FROM proc_grid_ops;
WITH RECURSIVE k(n) AS (SELECT 0 UNION ALL SELECT n + 1 FROM k WHERE (n + 1) * 36 < length(@data))
INSERT INTO proc_grid_ops (op, weight, member_code, grid)
 SELECT upper(substr(@data, n * 36 + 1, 1)), CAST(trim(substr(@data, n * 36 + 2, 3)) AS INTEGER), trim(substr(@data, n * 36 + 5, 16)),
  trim(substr(@data, n * 36 + 21, 16)) FROM k WHERE length(@data) > 0;
DELETE FROM proc_result;
INSERT INTO proc_result (result_code, result_text, count_proc, count_add, count_del)
 SELECT CASE WHEN @target_cid <> @cid OR length(@data) % 36 <> 0 OR bad > 0 THEN 0 ELSE 1 END,
        CASE WHEN @target_cid <> @cid THEN 'Wrong customer' WHEN length(@data) % 36 <> 0 OR bad > 0 THEN 'Malformed grid data' ELSE 'OK' END,
        n, adds, dels
 FROM (SELECT COUNT(*) AS n, SUM(op = 'A') AS adds, SUM(op = 'D') AS dels,
        SUM(op NOT IN ('A', 'D') OR grid = '' OR member_code = '' OR (op = 'A' AND (weight < 1 OR weight > 999))) AS bad FROM proc_grid_ops);
DELETE FROM AreaAssignGrids WHERE cid = @cid AND area_id = @area_id AND st = @st AND co = @co
 AND EXISTS (SELECT 1 FROM proc_grid_ops O WHERE O.grid = AreaAssignGrids.grid AND O.member_code = AreaAssignGrids.member_code)
 AND (SELECT result_code FROM proc_result) = 1;
INSERT INTO AreaAssignGrids (cid, area_id, st, co, member_code, grid, weight)
 SELECT @cid, @area_id, @st, @co, member_code, grid, weight FROM proc_grid_ops WHERE op = 'A' AND (SELECT result_code FROM proc_result) = 1;
SELECT result_code, result_text, IFNULL(count_proc, 0) AS count_proc, IFNULL(count_add, 0) AS count_add, IFNULL(count_del, 0) AS count_del FROM proc_result;

-- PROCEDURE WTM_AutoAssign_PostGridSelections @cid, @login, @target_cid, @st, @co, @account, @data
DELETE FROM proc_grid_ops;
WITH RECURSIVE k(n) AS (SELECT 0 UNION ALL SELECT n + 1 FROM k WHERE (n + 1) * 36 < length(@data))
INSERT INTO proc_grid_ops (op, weight, member_code, grid)
 SELECT upper(substr(@data, n * 36 + 1, 1)), CAST(trim(substr(@data, n * 36 + 2, 3)) AS INTEGER), trim(substr(@data, n * 36 + 5, 16)),
  trim(substr(@data, n * 36 + 21, 16)) FROM k WHERE length(@data) > 0;
DELETE FROM proc_result;
INSERT INTO proc_result (result_code, result_text, count_proc, count_add, count_del)
 SELECT CASE WHEN @target_cid <> @cid OR length(@data) % 36 <> 0 OR bad > 0
              OR NOT EXISTS (SELECT 1 FROM Users WHERE cid = @cid AND account = @account) THEN 0 ELSE 1 END,
        CASE WHEN @target_cid <> @cid THEN 'Wrong customer' WHEN NOT EXISTS (SELECT 1 FROM Users WHERE cid = @cid AND account = @account)
             THEN 'Locator ' || @account || ' not found' WHEN length(@data) % 36 <> 0 OR bad > 0 THEN 'Malformed grid data' ELSE 'OK' END,
        n, adds, dels
 FROM (SELECT COUNT(*) AS n, SUM(op = 'A') AS adds, SUM(op = 'D') AS dels,
        SUM(op NOT IN ('A', 'D') OR grid = '' OR member_code = '' OR (op = 'A' AND (weight < 1 OR weight > 999))) AS bad FROM proc_grid_ops);
DELETE FROM AutoAssignGrids WHERE cid = @cid AND account = @account AND st = @st AND co = @co
 AND EXISTS (SELECT 1 FROM proc_grid_ops O WHERE O.grid = AutoAssignGrids.grid AND O.member_code = AutoAssignGrids.member_code)
 AND (SELECT result_code FROM proc_result) = 1;
INSERT INTO AutoAssignGrids (cid, account, st, co, member_code, grid, weight)
 SELECT @cid, @account, @st, @co, member_code, grid, weight FROM proc_grid_ops WHERE op = 'A' AND (SELECT result_code FROM proc_result) = 1;
SELECT result_code, result_text, IFNULL(count_proc, 0) AS count_proc, IFNULL(count_add, 0) AS count_add, IFNULL(count_del, 0) AS count_del FROM proc_result;

-- ===================================================================== internal (HTTP attachment upload; not callable through sqlds)

-- PROCEDURE NAP_TicketAttachment_COMMIT @cid, @tid, @uid, @account, @queued:date, @client_filename, @filename, @filetype, @mimetype, @length, @comment, @attachment_type, @thumbnail, @data
INSERT INTO Ticket_Attachments (cid, uid, tid, ticket, revision, account, queued, posted, client_filename, filename, filetype, mimetype, length, comment,
  attachment_type, thumbnail, data)
 SELECT @cid, @uid, @tid, T.ticket, T.revision, @account, @queued, @now, @client_filename, @filename, @filetype, @mimetype, @length, @comment,
  @attachment_type, @thumbnail, @data FROM Tickets T WHERE T.cid = @cid AND T.tid = @tid;
SELECT CASE WHEN changes() = 1 THEN 1 ELSE 0 END AS result_code, CASE WHEN changes() = 1 THEN 'OK' ELSE 'Ticket not found' END AS result_text,
  CASE WHEN changes() = 1 THEN last_insert_rowid() ELSE 0 END AS id;

-- PROCEDURE NAP_TicketAttachment_GET @cid, @ticket, @id
SELECT mimetype, client_filename, data FROM Ticket_Attachments WHERE cid = @cid AND ticket = @ticket AND id = @id;
