<html><body><table id="RepeaterList"></table><span id="lblNoResults">No players found</span></body></html>
