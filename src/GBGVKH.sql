-- The GBGVKH tables and columns that Belleno reads and writes.
create table AcSet_table (name_ nvarchar(50), value_ nvarchar(50));
create table AcMachines (MachineNumber int, IP nvarchar(50), Port int, CommPassword int, ProductType int);
create table university (LicenceCode nvarchar(4000), LastGetdataDate nvarchar(10), LastGetdataTime nvarchar(5), LastGetdataType nvarchar(50));
create table ACCHECKINOUT (USERID int, CHECKTIME nvarchar(30), CHECKTYPE nvarchar(1), VERIFYCODE nvarchar(1), sensorID nvarchar(10));
