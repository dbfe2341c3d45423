CREATE TABLE `{0}` (
  `Subgroup_Val_NId` INT NOT NULL AUTO_INCREMENT,
  `Subgroup_Val` VARCHAR(255) NULL,
  `Subgroup_Val_GId` VARCHAR(255) NULL,
  `Subgroup_Val_Global` TINYINT(1) NULL,
  `Subgroup_Val_Age` INT NULL,
  `Subgroup_Val_Sex` INT NULL,
  `Subgroup_Val_Location` INT NULL,
  `Subgroup_Val_Others` INT NULL,
  PRIMARY KEY (`Subgroup_Val_NId`)
)
