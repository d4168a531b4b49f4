<html><body>
<span id="lblAvatar"></span>
<span id="lblFlag"></span>
<span id="lblFavMap"></span>
<span id="lblFavVehicle"></span>
<span id="lblFavWeapon"></span>
<span id="lblTimeTotal"></span>
<span id="lblTimeLoneWolf"></span>
<span id="lblTimeSquadMember"></span>
<span id="lblTimeSquadLeader"></span>
<span id="lblTimeCommander"></span>
</body></html>
