<%@ Application Language="C#" Inherits="ASPXpandSharp.Global" %>
