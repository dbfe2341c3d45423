CREATE TABLE `{0}` (
  `Feature_Type_NId` INT NOT NULL AUTO_INCREMENT,
  `Level_NId` INT NULL,
  `Feature_Type` VARCHAR(255) NULL,
  PRIMARY KEY (`Feature_Type_NId`)
)
