-- Sample data: hospital 01, two machines, and on 15/01/2027 bookings and a slot block.
INSERT INTO salutation VALUES ('S01','Mr.','Y'),('S02','Mrs.','Y'),('S03','Ms.','Y'),('S04','Master','Y'),('S05','Dr.','Y'),('S06','Baby','N');
INSERT INTO patient_type VALUES ('PT1','General'),('PT2','Staff'),('PT3','Insurance');
INSERT INTO doctor VALUES ('D01','Dr. Meera Varma','Y','N'),('D02','Dr. Arjun Menon','Y','N'),('D03','Dr. Kavya Das','Y','N'),
    ('D04','Dr. Rahul Kurup','Y','N'),('R01','Dr. Thomas Mathew','N','Y'),('R02','Dr. Fatima Rahman','N','Y');
INSERT INTO ref_hospital VALUES ('H01','City General Hospital'),('H02','Lakeside Clinic');
INSERT INTO equipment_type VALUES ('T01','Shirodhara Table'),('T02','Steam Bath');
INSERT INTO equipment VALUES ('M01','SHIRODHARA TABLE 1','T01','A'),('M02','STEAM CHAMBER','T02','A'),('M03','OLD TABLE','T01','I');
INSERT INTO procedures VALUES ('P101','Shirodhara','T01'),('P102','Takradhara','T01'),('P103','Ksheeradhara','T01'),
    ('P201','Swedana','T02'),('P202','Bashpa Sweda','T02'),('P203','Nadi Sweda','T02');
INSERT INTO schedule VALUES ('M01','01','08:00','13:00','Y','10:30','11:00',15),('M02','01','09:00','17:00','N',NULL,NULL,30);
INSERT INTO patient (PtNo,SaCode,PtFullName,PtGender,PtDOB,PtMobile,PtEmail,PtNationality,PtAddress1,PtAddress2,PTC_CODE) VALUES
    ('AY00000001','S01','Anil Nair','M','1980-03-12','9847000001','anil.nair@example.com','Indian','12 Temple Road','Kochi','PT1'),
    ('AY00000002','S02','Beena Nair','F','1985-07-01','9847000002','beena.nair@example.com','Indian','12 Temple Road','Kochi','PT2'),
    ('AY00000003','S01','Chandran Nair','M','1952-11-23','9847000003','','Indian','4 Beach Road','','PT3'),
    ('AY00000004','S03','Divya Nair','F','1999-01-30','9847000004','divya.nair@example.com','Indian','','','PT1'),
    ('AY00000005','S01','Ganesh Nair','M','1975-05-05','9847000005','','Omani','Ruwi','Muscat','PT1'),
    ('AY00000006','S02','Hema Nair','F','1968-09-14','9847000006','','Indian','','','PT1'),
    ('AY00000007','S04','Jithin Nair','M','2014-02-02','9847000007','','Indian','','','PT1'),
    ('AY00000008','S03','Keerthi Nair','F','2001-12-19','9847000008','keerthi@example.com','Indian','','','PT1'),
    ('AY00000009','S01','Manoj Nair','M','1990-04-25','9847000009','','Indian','','','PT1'),
    ('AY00000010','S02','Nisha Nair','F','1993-08-08','9847000010','','Indian','','','PT1'),
    ('AY00000011','S01','Prakash Nair','M','1960-10-10','9847000011','','Indian','','','PT1'),
    ('AY00000012','S05','Radha Nair','F','1970-06-06','9847000012','','Indian','','','PT1'),
    ('AY00000013','S06','Sanju Nair','M','2025-03-03','9847000013','','Indian','','','PT1'),
    ('AY00000014','S01','Ravi Menon','M','1945-01-01','9847000014','','Indian','','','PT1'),
    ('AY00000015','S01','Suresh Pillai','M','1978-02-20','9847000015','','Indian','','','PT1'),
    ('AY00000016','S02','Lakshmi Iyer','F','1982-11-11','9847000016','lakshmi.iyer@example.com','Indian','','','PT1');
INSERT INTO death_register VALUES ('AY00000014','2026-10-01');
UPDATE patient SET PtMessage='outstanding dues, contact billing''s desk', PtMessageBlock='Y' WHERE PtNo='AY00000015';
UPDATE patient SET PtMessage='allergic to sesame oil', PtMessageBlock='N' WHERE PtNo='AY00000016';
INSERT INTO booking (BK_SLNO,HO_CODE,EQ_CODE,EQ_TYPE_CODE,BookDate,FromTime,ToTime,PtNo,SaCode,Salutation,PatientName,Gender,DOB,
    Mobile,Email,Address1,Address2,DoCode,Remarks,UserCode,BOOK_CANCEL) VALUES
    (1,'01','M01','T01','2026-11-10','2026-11-10 10:00','2026-11-10 10:15','AY00000001','S01','Mr.','Anil Nair','M','1980-03-12',
        '9847000001','anil.nair@example.com','12 Temple Road','Kochi','D01','','admin','N'),
    (2,'01','M01','T01','2027-01-15','2027-01-15 09:00','2027-01-15 09:30','AY00000001','S01','Mr.','Anil Nair','M','1980-03-12',
        '9847000001','anil.nair@example.com','12 Temple Road','Kochi','D02','Second sitting','admin','N'),
    (3,'01','M01','T01','2027-01-15','2027-01-15 11:30','2027-01-15 12:00','AY00000002','S02','Mrs.','Beena Nair','F','1985-07-01',
        '9847000002','beena.nair@example.com','12 Temple Road','Kochi','D03','','admin','N'),
    (4,'01','M01','T01','2027-01-15','2027-01-15 10:00','2027-01-15 10:15','AY00000004','S03','Ms.','Divya Nair','F','1999-01-30',
        '9847000004','divya.nair@example.com','','','D01','','admin','Y'),
    (5,'01','M02','T02','2027-01-15','2027-01-15 10:00','2027-01-15 11:00','AY00000003','S01','Mr.','Chandran Nair','M','1952-11-23',
        '9847000003','','4 Beach Road','','D04','','admin','N');
INSERT INTO booking_procedure VALUES (1,'P101','admin'),(2,'P101','admin'),(2,'P102','admin'),(3,'P103','admin'),(4,'P101','admin'),(5,'P201','admin'),(5,'P202','admin'),(5,'P203','admin');
INSERT INTO slot_block VALUES ('M01','2027-01-15','12:30','13:00','N'),('M01','2027-01-15','08:00','08:30','Y');
