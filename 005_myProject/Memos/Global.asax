<%@ Application Codebehind="Global.asax.cs" Inherits="Againproject.MvcApplication" Language="C#" %>
