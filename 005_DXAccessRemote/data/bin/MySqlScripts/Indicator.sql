CREATE TABLE `{0}` (
  `Indicator_NId` INT NOT NULL AUTO_INCREMENT,
  `Indicator_Name` VARCHAR(255) NULL,
  `Indicator_GId` VARCHAR(255) NULL,
  `Indicator_Info` LONGTEXT NULL,
  `Indicator_Global` TINYINT(1) NULL,
  PRIMARY KEY (`Indicator_NId`)
)
