CREATE TABLE `{0}` (
  `TimePeriod_NId` INT NOT NULL AUTO_INCREMENT,
  `TimePeriod` VARCHAR(255) NULL,
  PRIMARY KEY (`TimePeriod_NId`)
)
