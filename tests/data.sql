-- Sample rows: two patients, a doctor, the hospital of web.config's HoCode, and a visit's request
-- with two examinations and two diagnoses. Loading them again replaces them.
DELETE FROM RadiologyRequestTest WHERE PtNo IN ('P001', 'P002');
DELETE FROM RadiologyRequestDiagnosis WHERE PtNo IN ('P001', 'P002');
DELETE FROM RadiologyRequest WHERE PtNo IN ('P001', 'P002');
DELETE FROM Patient WHERE PtNo IN ('P001', 'P002');
DELETE FROM Doctor WHERE Do_Code = 'D01';
DELETE FROM Hospital WHERE HospitalCode = 'H1';

INSERT INTO Patient VALUES ('P001', 'Mr', 'John Smith', 'M', '1980-03-07'), ('P002', 'Ms', 'Jane Doe', 'F', NULL);
INSERT INTO Doctor VALUES ('D01', 'Anna Lee', 'Radiology');
INSERT INTO Hospital VALUES ('H1', 'City Hospital', '1 Main Street', 'Old Town', 'Springfield 12345',
    '555-0100', 'info@cityhospital.example', 'www.cityhospital.example');
INSERT INTO RadiologyRequest VALUES ('P001', 'V1', '1', '2026-12-20', 'Pain in the right knee after a fall <2 days ago>', 'Tom Brown');
INSERT INTO RadiologyRequestDiagnosis (PtNo, VisitNo, ReqSlno, OtherDiag)
    VALUES ('P001', 'V1', '1', 'Suspected fracture <tibia>'), ('P001', 'V1', '1', 'Soft tissue swelling');
INSERT INTO RadiologyRequestTest (PtNo, VisitNo, ReqSlno, ProDesc, Remarks)
    VALUES ('P001', 'V1', '1', 'X-Ray Knee AP/Lateral', 'Right side'), ('P001', 'V1', '1', 'X-Ray Chest PA', 'Compare with last year <2025>');
