-- Stand-in for the logbook that the host logging program writes: not that program's schema,
-- only the table and the columns FixNewHRD reads and writes. COL_QSO_DATE is text yyyy-MM-dd.
CREATE TABLE TABLE_HRD_CONTACTS_V07 (
    COL_PRIMARY_KEY INTEGER PRIMARY KEY,
    COL_CALL TEXT,
    COL_QSO_DATE TEXT,
    COL_QSL_SENT TEXT,
    COL_QSL_SENT_VIA TEXT,
    COL_QSL_VIA TEXT,
    COL_QSLSDATE TEXT
);
