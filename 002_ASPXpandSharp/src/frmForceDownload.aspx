<%@ Page Language="C#" AutoEventWireup="false" Inherits="ASPXpandSharp.frmForceDownload" %>
