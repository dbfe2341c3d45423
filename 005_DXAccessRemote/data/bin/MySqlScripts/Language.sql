CREATE TABLE `{0}` (
  `Language_NId` INT NOT NULL AUTO_INCREMENT,
  `Language_Name` VARCHAR(255) NULL,
  `Language_Code` VARCHAR(255) NULL,
  `Language_Default` TINYINT(1) NULL,
  `Language_GlobalLock` TINYINT(1) NULL,
  PRIMARY KEY (`Language_NId`)
)
