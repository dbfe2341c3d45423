CREATE TABLE `{0}` (
  `Template_Log_NId` INT NOT NULL AUTO_INCREMENT,
  `Template_Log_Date` DATETIME NULL,
  `Template_Log_Text` LONGTEXT NULL,
  PRIMARY KEY (`Template_Log_NId`)
)
