<%@ WebHandler Language="VB" CodeBehind="StoreLookup.ashx.vb" Class="Indent_StoreLookup" %>
