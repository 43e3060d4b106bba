CREATE TABLE Clients (
    Client_ID int IDENTITY(1,1) PRIMARY KEY,
    Client_Name varchar(30) NULL,
    Contact_Person varchar(40) NULL,
    Purchase_Date datetime NOT NULL,
    Client_Address varchar(45) NULL,
    Client_Telephone nvarchar(12) NULL,
    Client_Cell_No nvarchar(12) NULL,
    SerialNummber varchar(20) NULL,
    Product_Status int NULL,
    Client_Email varchar(50) NULL
)
