-- The back office tables that the Prepaid Refund Report reads, and the rows it needs to open.
CREATE TABLE Language (LanguageID INT PRIMARY KEY, CultureString VARCHAR(20) NOT NULL);
CREATE TABLE ProductLevel (ProductLevelID INT PRIMARY KEY, ProductLevelName VARCHAR(100) NOT NULL);
CREATE TABLE StaffRoleAccess (StaffRoleID INT, ProductLevelID INT, PRIMARY KEY (StaffRoleID, ProductLevelID));
CREATE TABLE PrepaidRefund (RefundID INT AUTO_INCREMENT PRIMARY KEY, ShopID INT NOT NULL, RefundDateTime DATETIME NOT NULL,
  PrepaidCardNo VARCHAR(50) NOT NULL, Amount DECIMAL(18, 2) NOT NULL);
INSERT INTO Language VALUES (1, 'en-US');
INSERT INTO ProductLevel VALUES (1, 'Head Office'), (2, 'Siam Square');
INSERT INTO StaffRoleAccess VALUES (1, 1), (1, 2);
