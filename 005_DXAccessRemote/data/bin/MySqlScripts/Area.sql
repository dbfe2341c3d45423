CREATE TABLE `{0}` (
  `Area_NId` INT NOT NULL AUTO_INCREMENT,
  `Area_Parent_NId` INT NULL,
  `Area_ID` VARCHAR(255) NULL,
  `Area_Name` VARCHAR(255) NULL,
  `Area_GId` VARCHAR(255) NULL,
  `Area_Level` INT NULL,
  `Area_Map` VARCHAR(255) NULL,
  `Area_Block` LONGTEXT NULL,
  `Area_Global` TINYINT(1) NULL,
  PRIMARY KEY (`Area_NId`)
)
