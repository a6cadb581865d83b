<%@ Control Language="C#" AutoEventWireup="false" Inherits="brivaria.SiteFooter" %>
<hr />
<div style="font-family:Verdana;font-size:x-small;text-align:center">netshell messaging service</div>
