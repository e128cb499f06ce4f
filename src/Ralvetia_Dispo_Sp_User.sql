-- Schema der Benutzerdatenbank Ralvetia_Dispo_Sp_User
CREATE TABLE Mandanten (
    ServerName varchar(128) NOT NULL,
    Katalogname varchar(128) NOT NULL
);
