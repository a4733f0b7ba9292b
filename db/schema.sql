-- Tables that the radiology request form preview reads.
CREATE TABLE Patient (
    PtNo varchar(20) PRIMARY KEY,
    Salutation varchar(10),
    PtFullName varchar(200),
    PtGender char(1),
    PtDOB date
);

CREATE TABLE Doctor (
    Do_Code varchar(20) PRIMARY KEY,
    DocName varchar(200),
    DocSpeciality varchar(200)
);

CREATE TABLE Hospital (
    HospitalCode varchar(20) PRIMARY KEY,
    HospitalName varchar(200),
    HospitalAddress1 varchar(200),
    HospitalAddress2 varchar(200),
    HospitalAddress3 varchar(200),
    HospitalPhone varchar(50),
    HospitalEmail varchar(100),
    HospitalWeb varchar(100)
);

CREATE TABLE RadiologyRequest (
    PtNo varchar(20) REFERENCES Patient,
    VisitNo varchar(20),
    ReqSlno varchar(20),
    Appdate date,
    LocalExam varchar(2000),
    TechnisionName varchar(200),
    PRIMARY KEY (PtNo, VisitNo, ReqSlno)
);

CREATE TABLE RadiologyRequestDiagnosis (
    SlNo serial PRIMARY KEY,
    PtNo varchar(20),
    VisitNo varchar(20),
    ReqSlno varchar(20),
    OtherDiag varchar(2000),
    FOREIGN KEY (PtNo, VisitNo, ReqSlno) REFERENCES RadiologyRequest
);

CREATE TABLE RadiologyRequestTest (
    SlNo serial PRIMARY KEY,
    PtNo varchar(20),
    VisitNo varchar(20),
    ReqSlno varchar(20),
    ProDesc varchar(200),
    Remarks varchar(2000),
    FOREIGN KEY (PtNo, VisitNo, ReqSlno) REFERENCES RadiologyRequest
);
