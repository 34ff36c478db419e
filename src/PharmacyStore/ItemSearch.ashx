<%@ WebHandler Language="VB" Class="ItemSearch" %>
