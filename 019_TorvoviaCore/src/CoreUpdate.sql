/* MODULE: CoreDatabase */
GO
--v6.617
