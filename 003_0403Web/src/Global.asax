<%@ Application Language="C#" Inherits="_0403Web.Global" %>
