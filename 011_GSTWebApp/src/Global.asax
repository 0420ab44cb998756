<%@ Application Codebehind="Global.asax.cs" Inherits="GSTWebApp.MvcApplication" Language="C#" %>
