-- The tests' own rows. Hospital H1; users U1 (menu rights) and U2 (none).
INSERT INTO HOSPITALSETTINGS VALUES ('Y', 'Y', 'N', 'N', 'N', 'N', 24, '../Img');
INSERT INTO DOCTOR VALUES ('D1', 'ravi kumar', 1), ('D2', 'anna thomas', 0);
INSERT INTO MENUGROUP VALUES (1, 'Assessment'), (2, 'Orders');
INSERT INTO MENU VALUES
    ('M1', 'Pre-op Assessment', '../Theatre/PreOp.aspx', 1, 'TH', 'E', 'PM'),
    ('M2', 'Consent', '../Theatre/Consent.aspx?Mode=N', 1, 'TH', 'E', 'PM'),
    ('M3', 'Lab Orders', '../Lab/Orders.aspx', 2, 'TH', 'E', 'PM'),
    ('M4', 'Lab Viewer', 'http://lab.example/view?exturl=1&pid=@pt_no&doc=@docode&ip=@ipno&user=@usercode&name=@username&from=@admitdate', 2, 'TH', 'E', 'PM'),
    ('M5', 'Nurse Chart', '../Nursing/Chart.aspx', 2, 'TH', 'N', 'PM');
INSERT INTO USERMENURIGHTS VALUES ('H1', 'U1', 'M1'), ('H1', 'U1', 'M2'), ('H1', 'U1', 'M3'), ('H1', 'U1', 'M4'), ('H1', 'U1', 'M5'), ('H2', 'U2', 'M1');
INSERT INTO PATIENT VALUES
    ('P1', 'john smith', 'M', 45, 2, 0, '9876543210', 'star health', 'house 4', 'main road', NULL, 'kochi', '682001', 'diabetic', 'teacher', 'p1.png', 'CN', '1981-10-02'),
    ('P2', 'mary joseph', 'F', 30, 0, 0, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL),
    ('P3', 'sam lee', 'M', 0, 0, 12, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, 'VL', NULL);
INSERT INTO ALLERGY (PT_NO, ALC_TYPE, GenericName, MedicineItem, ALGYTYPE, OTHERALLERGY) VALUES
    ('P1', 'D', 'penicillin', 'amoxil 500', NULL, NULL),
    ('P1', 'D', 'aspirin', NULL, NULL, NULL),
    ('P1', 'X', NULL, NULL, 'food', 'peanuts & cashews');
INSERT INTO IPADMISSION VALUES ('IP1', 'P1', 'H1', NULL, 'B12', 'Deluxe', 'NS 3'), ('IP0', 'P2', 'H1', '2026-11-01', 'B1', 'General', 'NS 1');
INSERT INTO OPVISIT VALUES (1, 'P2', '2026-11-01 09:00:00'), (2, 'P2', '2026-11-20 09:00:00'), (3, 'P2', '2026-12-20 09:00:00');
INSERT INTO OPVISITDOCTOR VALUES (11, 1, 'D1', 'V1'), (12, 2, 'D1', 'V2'), (13, 3, 'D1', 'V3'), (14, 2, 'D2', 'V4');
INSERT INTO THEATRE VALUES ('T1', 'main theatre');
INSERT INTO SURGERY VALUES ('S1', 'appendectomy'), ('S2', 'hernia repair'), ('S3', 'cataract surgery');
INSERT INTO THEATBOOK (TB_SLNO, HO_CODE, DO_CODE, SR_CODE, TH_CODE, TBD_DATE, TBC_RESCHEDULE, TBC_EMERGENCY, SRC_ASSESSTATUS, TBC_RESAPPROVSTATUS, IP_NO, PAT_TYPE, VSC_SLNOUNIQ) VALUES
    ('TB1', 'H1', 'D1', 'S1', 'T1', '2026-12-01 10:30:00', 'N', 'Y', 'C', 'P', NULL, NULL, NULL),
    ('TB2', 'H1', 'D1', 'S2', 'T1', '2026-11-25 08:00:00', 'Y', 'N', 'P', 'F', NULL, NULL, NULL),
    ('TB3', 'H1', 'D1', 'S3', NULL, '2026-11-25 08:00:00', NULL, 'N', 'X', 'N', NULL, NULL, NULL);
INSERT INTO THEATBOOKSURGERY VALUES ('TB1', 'S1'), ('TB1', 'S2');
INSERT INTO THEATBOOK (TB_SLNO, HO_CODE, DO_CODE, TBD_DATE) VALUES ('TB9', 'H1', 'D2', '2026-11-25 08:00:00');
