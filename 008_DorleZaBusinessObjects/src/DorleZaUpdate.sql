/* MODULE: Database */
GO
--v1.0
