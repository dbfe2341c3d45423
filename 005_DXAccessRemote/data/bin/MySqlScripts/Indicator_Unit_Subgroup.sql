CREATE TABLE `{0}` (
  `IUSNId` INT NOT NULL AUTO_INCREMENT,
  `Indicator_NId` INT NULL,
  `Unit_NId` INT NULL,
  `Subgroup_Val_NId` INT NULL,
  `Min_Value` DOUBLE NULL,
  `Max_Value` DOUBLE NULL,
  PRIMARY KEY (`IUSNId`)
)
