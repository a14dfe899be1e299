<tr><td colspan="7">No icon assignments are recorded in the Tracking Database.</td></tr>
