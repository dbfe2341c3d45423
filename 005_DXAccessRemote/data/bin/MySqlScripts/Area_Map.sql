CREATE TABLE `{0}` (
  `Area_Map_NId` INT NOT NULL AUTO_INCREMENT,
  `Area_NId` INT NULL,
  `Feature_Layer` TINYINT(1) NULL,
  `Feature_Type_NId` INT NULL,
  `Layer_NId` INT NULL,
  PRIMARY KEY (`Area_Map_NId`)
)
