<%@ Page Language="VB" AutoEventWireup="false" CodeFile="default.aspx.vb" Inherits="streaming_v_Default" %>
<!DOCTYPE html>
<html>
<head><title>Movies</title></head>
<body>
<div class="row">
<% writeList() %>
</div>
</body>
</html>
