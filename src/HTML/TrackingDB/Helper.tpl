<!DOCTYPE html>
<html>
<head>
<meta charset="utf-8">
<title>Tracking Database</title>
<style>
body { font-family: sans-serif; font-size: 12px; }
table { border-collapse: collapse; width: 100%; }
th, td { border-bottom: 1px solid #ccc; padding: 4px; text-align: left; vertical-align: middle; }
tr.invalid { background: #fff3cd; }
tr.critical { background: #f8d7da; }
.text.error { color: #a00; }
img.thumbnail { width: 48px; height: 48px; }
</style>
<script>
function row_of(id) { return document.getElementById(id); }
function update_item_path(id, path, entry_class) {
	var row = row_of(id);
	row.className = entry_class;
	row.querySelector(".path").textContent = path;
	row.querySelector(".status").src = "../Common/tick.png";
	row.querySelector(".get_folder").disabled = true;
	row.querySelector(".delete").disabled = true;
	row.querySelector(".remove").disabled = false;
}
function remove_item(id) {
	var row = row_of(id);
	row.parentNode.removeChild(row);
}
</script>
</head>
<body>
<table>
<tr><th></th><th>Icon</th><th>Target</th><th>Source icon</th><th>Set on</th><th>Set by</th><th></th></tr>
{$tracking_db_rows}
</table>
</body>
</html>
