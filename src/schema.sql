-- Tables the Checker Products page reads (MariaDB).
CREATE DATABASE IF NOT EXISTS pos;
USE pos;
CREATE TABLE IF NOT EXISTS productlevel (ProductLevelID INT PRIMARY KEY, ProductLevelName VARCHAR(100) NOT NULL);
CREATE TABLE IF NOT EXISTS productlevelaccess (ProductLevelID INT NOT NULL, StaffRoleID INT NOT NULL, PRIMARY KEY (ProductLevelID, StaffRoleID));
CREATE TABLE IF NOT EXISTS productgroup (ProductGroupID INT PRIMARY KEY, ProductLevelID INT NOT NULL, ProductGroupName VARCHAR(100) NOT NULL);
CREATE TABLE IF NOT EXISTS productdept (ProductDeptID INT PRIMARY KEY, ProductGroupID INT NOT NULL, ProductDeptName VARCHAR(100) NOT NULL);
CREATE TABLE IF NOT EXISTS products (ProductID INT PRIMARY KEY, ProductCode VARCHAR(50) NOT NULL, ProductName VARCHAR(100) NOT NULL,
  ShopID INT NOT NULL, ProductDeptID INT NOT NULL);
CREATE TABLE IF NOT EXISTS ordertransaction (TransactionID INT PRIMARY KEY, ReceiptNumber VARCHAR(50) NOT NULL, TableID INT NOT NULL);
CREATE TABLE IF NOT EXISTS orderdetail (OrderDetailID INT PRIMARY KEY, TransactionID INT NOT NULL, ProductID INT NOT NULL, Qty INT NOT NULL);
-- FinishTime stays NULL while the step is in process.
CREATE TABLE IF NOT EXISTS orderprocess (OrderDetailID INT NOT NULL, ProcessNo INT NOT NULL, Qty INT NOT NULL,
  StartTime DATETIME NOT NULL, FinishTime DATETIME NULL, PRIMARY KEY (OrderDetailID, ProcessNo));
