<%@ WebService Language="C#" CodeBehind="WebService1.asmx.cs" Class="GstRegistration.WebService1" %>
