<%@ Control Language="vb" AutoEventWireup="false" Inherits="UserControl_Date" %>
<select name="<%= FormName %>_Day"><%= Options(0) %></select>
<select name="<%= FormName %>_Month"><%= Options(1) %></select>
<select name="<%= FormName %>_Year"><%= Options(2) %></select>
