<%@ Application Codebehind="Global.asax.cs" Inherits="MYproject.MvcApplication" Language="C#" %>
