<%@ Application Codebehind="Global.asax.cs" Inherits="MyProject.Global" Language="C#" %>
