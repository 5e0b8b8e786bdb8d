-- Stand-in for the Lanletra application server, which can't be had: its response-posting procedure,
-- in the format of procedures.sql.
--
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
