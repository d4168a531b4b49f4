<html><body>
</body></html>
