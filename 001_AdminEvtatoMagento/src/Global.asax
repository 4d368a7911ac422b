<%@ Application Inherits="AdminEvtatoMagento.WebApiApplication" Language="C#" %>
