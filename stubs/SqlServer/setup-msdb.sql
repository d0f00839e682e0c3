-- Stand-in for SQL Server: msdb's table of data types, which an activation copies. It holds no activation.
CREATE TABLE dbo.MSdbms_datatype (
    datatype_id int PRIMARY KEY,
    dbms_id int NOT NULL,
    type varchar(128) NOT NULL,
    createparams int NOT NULL
);
INSERT INTO dbo.MSdbms_datatype SELECT n, 1 + n % 4, 'TYPE' || n, 0 FROM generate_series(1, 250) AS n;
