CREATE TABLE `{0}` (
  `Layer_NId` INT NOT NULL AUTO_INCREMENT,
  `Layer_Size` VARCHAR(255) NULL,
  `Layer_Shp` LONGBLOB NULL,
  `Layer_Shx` LONGBLOB NULL,
  `Layer_Dbf` LONGBLOB NULL,
  `Layer_Type` INT NULL,
  `Start_Date` DATETIME NULL,
  `End_Date` DATETIME NULL,
  PRIMARY KEY (`Layer_NId`)
)
