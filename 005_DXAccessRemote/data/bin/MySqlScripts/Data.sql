CREATE TABLE `{0}` (
  `Data_NId` INT NOT NULL AUTO_INCREMENT,
  `IUSNId` INT NULL,
  `TimePeriod_NId` INT NULL,
  `Area_NId` INT NULL,
  `Data_Value` VARCHAR(255) NULL,
  `Source_NId` INT NULL,
  `FootNote_NId` INT NULL,
  `Data_Denominator` DOUBLE NULL,
  PRIMARY KEY (`Data_NId`)
)
