CREATE TABLE `{0}` (
  `Metadata_NId` INT NOT NULL AUTO_INCREMENT,
  `Layer_NId` INT NULL,
  `Metadata_Text` LONGTEXT NULL,
  `Layer_Name` VARCHAR(255) NULL,
  PRIMARY KEY (`Metadata_NId`)
)
