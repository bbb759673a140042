-- A small seed for a try with the SQL Server stand-in: one ProductType 9 clock on this machine.
insert into AcMachines (MachineNumber, IP, Port, CommPassword, ProductType) values (1, '127.0.0.1', 5005, 0, 9);
insert into AcSet_table (name_, value_) values ('SelectedDev2', '1');
insert into AcSet_table (name_, value_) values ('GetType', '0');
insert into AcSet_table (name_, value_) values ('OnlineInterval', '30');
insert into university (LicenceCode) values (NULL);
