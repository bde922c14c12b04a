-- The diet requests of in-patients, as the Diet Request page stores and lists them.
-- Loaded by the start command; safe to load again.
CREATE TABLE IF NOT EXISTS diet_request (
    drc_slno      serial PRIMARY KEY,
    pt_no         varchar(20) NOT NULL,
    ip_no         varchar(20) NOT NULL,
    do_code       varchar(20) NOT NULL,
    req_uscode    varchar(20),
    mhcode        varchar(20),
    drd_reqdate   date,
    drd_startdate date,
    drc_reqremark varchar(1000),
    drc_reqstatus char(1) NOT NULL DEFAULT 'N',
    stop_date     date,
    stop_remark   varchar(2000),
    stop_docode   varchar(20)
);
CREATE INDEX IF NOT EXISTS diet_request_patient ON diet_request (ip_no, pt_no, do_code);
