<tr id="{$internal_item_id}" class="{$entry_class}">
<td><img class="status" src="../Common/{$status_icon}" title="{$status_title}"></td>
<td><img class="thumbnail" src="{$thumbnail}"></td>
<td class="path">{$path}</td>
<td>{$source_data}</td>
<td>{$set_date}</td>
<td>{$set_user}</td>
<td>
<button class="get_folder" {$get_folder_enabled} onclick="window.external.webBrowserCallback_TDB_GetFolder('{$internal_item_id}', '{$entry_class}')">Relink...</button>
<button class="delete" {$delete_enabled} onclick="window.external.webBrowserCallback_TDB_Delete('{$internal_item_id}')">Delete entry</button>
<button class="remove" {$remove_enabled} onclick="window.external.webBrowserCallback_TDB_Remove('{$internal_item_id}')">Remove icon</button>
</td>
</tr>
