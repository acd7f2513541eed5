<%@ Application Language="C#" Inherits="_0403Event.Global" %>
