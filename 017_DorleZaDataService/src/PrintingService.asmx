<%@ WebService Language="VB" CodeBehind="PrintingService.asmx.vb" Class="DorleZaDataService.PrintingService" %>
