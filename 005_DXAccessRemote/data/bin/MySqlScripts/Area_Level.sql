CREATE TABLE `{0}` (
  `Level_NId` INT NOT NULL AUTO_INCREMENT,
  `Area_Level` INT NULL,
  `Area_Level_Name` VARCHAR(255) NULL,
  PRIMARY KEY (`Level_NId`)
)
