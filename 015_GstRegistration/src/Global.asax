<%@ Application Codebehind="Global.asax.cs" Inherits="GstRegistration.Global" Language="C#" %>
