<%@ Application Language="C#" Inherits="_0403App.Global" %>
