<%@ Application Language="vb" Codebehind="global.asax.vb" Inherits="PagedRepeater.Global" %>
