DROP TABLE IF EXISTS UT_Assistant_Topic_en, UT_Assistant_en, UT_Assistant_Topic_fr, UT_Assistant_fr, UT_Assistant_eBook_en, UT_Assistant_eBook_fr;
INSERT INTO DB_Available_Databases (AvlDB_Name, AvlDB_Prefix, AvlDB_Default) VALUES ('Assistant sample', 'UT', 1);
INSERT INTO UT_Language (Language_Name, Language_Code, Language_Default) VALUES ('English [en]', 'en', 1), ('French [fr]', 'fr', 0);
INSERT INTO User (User_Name, User_PWD, isAdmin, isLoggedIn) VALUES ('ann', 'secret', 0, 0);
INSERT INTO User_Access (User_NId, DB_Prefix, Access_To, Last_Logout) VALUES (1, 'UT', 'A', '2026-01-01 10:00:00');
INSERT INTO UT_Indicator_en (Indicator_Name, Indicator_GId, Indicator_Info, Indicator_Global) VALUES ('Infant mortality rate', 'IMR', '', 1), ('Literacy rate', 'LIT', '', 0);
