-- The tests' own rows, loaded after src/App_Data/CAS.sql into a fresh database.
INSERT INTO HOSPITAL VALUES ('St. Mary & Sons Hospital', '1 River Road, Kochi', '0484-2200');
INSERT INTO DOCTOR VALUES ('D1', 'Dr. Asha Nair', 'MD', 'Cardiology', 'CARDIOLOGY');
INSERT INTO PATIENT VALUES ('P1', 'MRS.', 'anna joseph', '12 Main St', 'Flat 3', 'Kochi', 'Kerala', 'F', '1980-05-03 00:00:00', '0484-1111', '0484-2222', 'anna@example.org', '9000000001', 'Teacher', 'Married', 'Christian', 'Indian', 'John Joseph', 'Husband', 'Self', '2020-01-02 10:00:00');
INSERT INTO PATIENT (PT_NO, PTC_TITLE, PTC_PTNAME, PTC_LOADD1, PTC_LOADD3, PTC_SEX, KinRelation) VALUES ('P2', 'Mr', 'ravi menon', '5 Hill Rd', 'Ernakulam', 'M', 'Son');
INSERT INTO PATIENT (PT_NO, PTC_TITLE, PTC_PTNAME, PTC_SEX) VALUES ('P3', 'Mx', 'sam k', 'T'), ('P4', 'Mr', 'lal p', 'm');
INSERT INTO IP_ADMISSION VALUES ('IP1', 'P1', 'D1', '2026-11-01 09:15:00', '2026-11-05 11:00:00'),
    ('IP2', 'P1', 'D1', '2026-12-10 14:30:00', NULL);
INSERT INTO IP_NURSINGNOTES VALUES
    ('IP1', '2026-11-02 00:00:00', 'Walk', '08:00', 'Stable', 'nurse2'),
    ('IP1', '2026-11-01 00:00:00', 'Monitor BP', '10:00', 'BP <b>140/90</b>', 'nurse1'),
    ('IP2', '2026-12-10 00:00:00', 'Rest', '16:00', 'Second stay note', 'nurse1');
