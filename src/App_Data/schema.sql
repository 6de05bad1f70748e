CREATE TABLE actMain (acmYear int, acmNo int, acmKidNum nvarchar(20), acmWordNum nvarchar(50), acmTopWordNum nvarchar(50), acmSourWordNum nvarchar(50));
CREATE TABLE actMain1 (acmYear int, acmNo int, acmNo1 int, acmKidNum nvarchar(20));
CREATE TABLE sysMenuBase (PK_MnuNo int, mnuUrl nvarchar(200), mnuAlias nvarchar(200));
CREATE TABLE actPayName (acnPayName nvarchar(100), acnBankNo nvarchar(20), acnBankName nvarchar(100), acnDepositor nvarchar(100), acnDepositorNo nvarchar(50));
CREATE TABLE actReject (acmYear int, acmNo int, acmNo1 int, acmNo2 int, acpPayYear int, acpPayNo int, acpPayNo1 int, actRejectMemo nvarchar(1000));
