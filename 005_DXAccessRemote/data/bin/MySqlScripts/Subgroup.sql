CREATE TABLE `{0}` (
  `Subgroup_NId` INT NOT NULL AUTO_INCREMENT,
  `Subgroup_Name` VARCHAR(255) NULL,
  `Subgroup_GId` VARCHAR(255) NULL,
  `Subgroup_Global` TINYINT(1) NULL,
  `Subgroup_Type` INT NULL,
  PRIMARY KEY (`Subgroup_NId`)
)
