<%@ Page Language="VB" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<p>后台管理首页</p>
</body>
</html>
