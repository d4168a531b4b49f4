<html><body>
<span id="lblPlayerName"></span>
<span id="lblRankImage"></span>
<span id="lblProgressUnder"></span>
<span id="lblScore"></span>
<span id="lblKills"></span>
<span id="lblDeaths"></span>
<table><tr><td><span id="MainContent_OverviewContent1_lblWLRatio"></span></td></tr></table>
</body></html>
