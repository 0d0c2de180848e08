-- The records of a sample company (File > Open Sample Company), run on a new company file after
-- Company.sql. Every sample takes the same records; the program then names the company after the
-- sample. Dates are days before today, so the entries show in this week's and month's screens.
INSERT INTO Company (CompanyID, CompanyName, Address1, City, State, Zip, Phone, Email) VALUES (1, 'Sample Company', '100 Main Street', 'Springfield', 'IL', '62701', '555-0100', 'office@sample.example');

INSERT INTO Employee (EmployeeID, EmpFName, EmpLName, EmpTitle, EmpEmail, EmpBillRate, StandardHours, Status, IsSub, BQUser) VALUES ('ABAKER', 'Anna', 'Baker', 'Partner', 'anna@sample.example', 220, 40, 'Active', 0, -1);
INSERT INTO Employee (EmployeeID, EmpFName, EmpLName, EmpTitle, EmpEmail, EmpBillRate, StandardHours, Status, IsSub, BQUser) VALUES ('CDIAZ', 'Carl', 'Diaz', 'Associate', 'carl@sample.example', 150, 40, 'Active', 0, -1);
INSERT INTO Employee (EmployeeID, EmpFName, EmpLName, EmpTitle, EmpEmail, EmpBillRate, StandardHours, Status, IsSub, BQUser) VALUES ('EFOX', 'Emma', 'Fox', 'Assistant', 'emma@sample.example', 80, 40, 'Active', 0, 0);

INSERT INTO Client (ClientID, ClientCompany, ClientFName, ClientLName, Status) VALUES ('GREENFIELD', 'Greenfield Traders', 'Nina', 'Grant', 'Active');
INSERT INTO Client (ClientID, ClientCompany, ClientFName, ClientLName, Status) VALUES ('HARBOR', 'Blue Harbor Bakery', 'Henry', 'Hall', 'Active');
INSERT INTO Client (ClientID, ClientCompany, ClientFName, ClientLName, Status) VALUES ('SUMMIT', 'Summit Outfitters', 'Sara', 'Stone', 'Active');

INSERT INTO Project (ProjectID, ProjectName, ClientID, EmployeeID, ProjectStatus, ProjectControlOff) VALUES ('GREEN-01', 'General Services', 'GREENFIELD', 'ABAKER', 'Active', -1);
INSERT INTO Project (ProjectID, ProjectName, ClientID, EmployeeID, ProjectStatus, ProjectControlOff) VALUES ('GREEN-02', 'Warehouse Expansion', 'GREENFIELD', 'CDIAZ', 'Active', -1);
INSERT INTO Project (ProjectID, ProjectName, ClientID, EmployeeID, ProjectStatus, ProjectControlOff) VALUES ('HARBOR-01', 'General Services', 'HARBOR', 'ABAKER', 'Active', -1);
INSERT INTO Project (ProjectID, ProjectName, ClientID, EmployeeID, ProjectStatus, ProjectControlOff) VALUES ('SUMMIT-01', 'General Services', 'SUMMIT', 'CDIAZ', 'Active', -1);

INSERT INTO Activity (ActivityID, ActivityDescription, ActivityBillable) VALUES ('CONSULT', 'Consultation', -1);
INSERT INTO Activity (ActivityID, ActivityDescription, ActivityBillable) VALUES ('MEETING', 'Client meeting', -1);
INSERT INTO Activity (ActivityID, ActivityDescription, ActivityBillable) VALUES ('RESEARCH', 'Research', -1);
INSERT INTO Activity (ActivityID, ActivityDescription, ActivityBillable) VALUES ('ADMIN', 'Administration', 0);

INSERT INTO Expense (ExpID, ExpDescription, ExpBillable) VALUES ('MILEAGE', 'Mileage', -1);
INSERT INTO Expense (ExpID, ExpDescription, ExpBillable) VALUES ('COPIES', 'Copies', -1);
INSERT INTO Expense (ExpID, ExpDescription, ExpBillable) VALUES ('MEALS', 'Meals', 0);

INSERT INTO TimeEntry (TEID, EmployeeID, ProjectID, ProjectName, ActivityID, TEDate, TEHours, TEBillRate, WUD, TEDescription, TEBill, ApprovalStatus) VALUES ({guid {0A31D98D-3EF0-4E7F-89A3-829816EA89D7}}, 'ABAKER', 'GREEN-01', 'General Services', 'MEETING', CAST(Now() AS INTEGER), 1.5, 220, 1, 'Review of the supply contract', -1, 0);
INSERT INTO TimeEntry (TEID, EmployeeID, ProjectID, ProjectName, ActivityID, TEDate, TEHours, TEBillRate, WUD, TEDescription, TEBill, ApprovalStatus) VALUES ({guid {6B21ED70-5988-40EB-BB6E-5888418D0AE3}}, 'ABAKER', 'HARBOR-01', 'General Services', 'CONSULT', CAST(Now() AS INTEGER) - 1, 2, 220, 1, 'Lease questions', -1, 0);
INSERT INTO TimeEntry (TEID, EmployeeID, ProjectID, ProjectName, ActivityID, TEDate, TEHours, TEBillRate, WUD, TEDescription, TEBill, ApprovalStatus) VALUES ({guid {B57B8C54-5119-4EE1-A2D9-D1C2A779CF5F}}, 'CDIAZ', 'GREEN-02', 'Warehouse Expansion', 'RESEARCH', CAST(Now() AS INTEGER) - 2, 4, 150, 1, 'Zoning rules for the new site', -1, 0);
INSERT INTO TimeEntry (TEID, EmployeeID, ProjectID, ProjectName, ActivityID, TEDate, TEHours, TEBillRate, WUD, TEDescription, TEBill, ApprovalStatus) VALUES ({guid {9B9ACB77-FE4E-4D82-8B23-1CF350AA8630}}, 'CDIAZ', 'SUMMIT-01', 'General Services', 'MEETING', CAST(Now() AS INTEGER) - 3, 1, 150, 1, 'Quarterly review', -1, 0);
INSERT INTO TimeEntry (TEID, EmployeeID, ProjectID, ProjectName, ActivityID, TEDate, TEHours, TEBillRate, WUD, TEDescription, TEBill, ApprovalStatus) VALUES ({guid {F56972B7-90FA-4E3C-8355-FA9F85711BEF}}, 'EFOX', 'GREEN-02', 'Warehouse Expansion', 'ADMIN', CAST(Now() AS INTEGER) - 1, 3, 80, 1, 'Filing and scheduling', 0, 0);
INSERT INTO TimeEntry (TEID, EmployeeID, ProjectID, ProjectName, ActivityID, TEDate, TEHours, TEBillRate, WUD, TEDescription, TEBill, ApprovalStatus) VALUES ({guid {E606AC5B-E19F-4F6D-BB02-F2F46F9413E1}}, 'ABAKER', 'GREEN-02', 'Warehouse Expansion', 'CONSULT', CAST(Now() AS INTEGER) - 8, 2.5, 220, 1, 'Planning meeting with the owners', -1, 0);
INSERT INTO TimeEntry (TEID, EmployeeID, ProjectID, ProjectName, ActivityID, TEDate, TEHours, TEBillRate, WUD, TEDescription, TEBill, ApprovalStatus) VALUES ({guid {E455F435-838B-4481-A752-0805E4C6AD38}}, 'CDIAZ', 'HARBOR-01', 'General Services', 'RESEARCH', CAST(Now() AS INTEGER) - 10, 3, 150, 1, 'Supplier terms', -1, 0);
INSERT INTO TimeEntry (TEID, EmployeeID, ProjectID, ProjectName, ActivityID, TEDate, TEHours, TEBillRate, WUD, TEDescription, TEBill, ApprovalStatus) VALUES ({guid {88CF87A5-BAA9-4052-AE25-080AAC6E47BC}}, 'ABAKER', 'SUMMIT-01', 'General Services', 'CONSULT', CAST(Now() AS INTEGER) - 15, 1.25, 220, 1, 'Advice on the new store', -1, 0);

INSERT INTO ExpenseLog (ELID, EmployeeID, ProjectID, ExpID, ELDate, ELDescription, ElUnits, ELCost, ELMarkup, ELChgAmt, ELBillable, ApprovalStatus) VALUES ({guid {A3572200-4F4C-4A87-9B51-4E64267AAE5B}}, 'ABAKER', 'GREEN-01', 'MILEAGE', CAST(Now() AS INTEGER), 'Drive to the client', 42, 0.5, 0, 21, -1, 0);
INSERT INTO ExpenseLog (ELID, EmployeeID, ProjectID, ExpID, ELDate, ELDescription, ElUnits, ELCost, ELMarkup, ELChgAmt, ELBillable, ApprovalStatus) VALUES ({guid {1CF183C8-1545-47D9-802C-1575E894A635}}, 'CDIAZ', 'GREEN-02', 'COPIES', CAST(Now() AS INTEGER) - 2, 'Site plans', 120, 0.1, 0, 12, -1, 0);
INSERT INTO ExpenseLog (ELID, EmployeeID, ProjectID, ExpID, ELDate, ELDescription, ElUnits, ELCost, ELMarkup, ELChgAmt, ELBillable, ApprovalStatus) VALUES ({guid {27376849-00EB-473B-8657-FC5BE2447930}}, 'CDIAZ', 'SUMMIT-01', 'MEALS', CAST(Now() AS INTEGER) - 3, 'Lunch with the client', 1, 35, 0, 35, 0, 0);
INSERT INTO ExpenseLog (ELID, EmployeeID, ProjectID, ExpID, ELDate, ELDescription, ElUnits, ELCost, ELMarkup, ELChgAmt, ELBillable, ApprovalStatus) VALUES ({guid {5282EAA7-4047-4BFA-AD48-B164F8B59B1F}}, 'ABAKER', 'HARBOR-01', 'MILEAGE', CAST(Now() AS INTEGER) - 9, 'Drive to the bakery', 18, 0.5, 0, 9, -1, 0);
