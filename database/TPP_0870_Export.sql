-- =============================================================================================
-- The program's database, the rest: the tournament export (CTournamentImportExport) and the
-- master player cleanup (the PlayerCleanup plug-in). Same conventions as TPP_0800_Core.sql; takes the
-- database from 8.600 to 8.700.
-- TournamentExport hands back one result set per table, in the order CTournamentImportExport
-- maps them (its list for databases after 7.43), as PostgreSQL does it: a set of cursors, one
-- a table, each holding the tournament's rows of that table.
-- =============================================================================================
-- GARMEREX Version Check
SELECT CASE WHEN MAX(Version) >= 8.7 THEN 0 WHEN MAX(Version) < 8.6 THEN 2 ELSE 1 END FROM Version
GO
-- When the on-course scoreboard took its audited scores.
CREATE TABLE TournamentPlayerRoundAuditRetrieval (
  TournamentPlayerRoundID integer NOT NULL REFERENCES TournamentPlayerRoundAudit ON DELETE CASCADE,
  DateRetrieved timestamp NOT NULL, PRIMARY KEY (TournamentPlayerRoundID, DateRetrieved));

CREATE TABLE MatchAuditRetrieval (
  MatchID integer NOT NULL REFERENCES MatchAudit ON DELETE CASCADE,
  DateRetrieved timestamp NOT NULL, PRIMARY KEY (MatchID, DateRetrieved))
GO
CREATE FUNCTION TournamentExport(nTournamentID integer DEFAULT NULL) RETURNS SETOF refcursor LANGUAGE plpgsql AS $$
DECLARE
  szRounds text := 'SELECT TournamentRoundID FROM TournamentRound WHERE TournamentID = $1';
  szPlayers text := 'SELECT TournamentPlayerID FROM TournamentPlayer WHERE TournamentID = $1';
  szPlayerRounds text;
  szFlightGroups text := 'SELECT FlightGroupID FROM FlightGroup WHERE TournamentID = $1';
  szFlights text;
  szMatchGroups text := 'SELECT MatchGroupID FROM MatchGroup WHERE TournamentID = $1';
  szGroupRounds text;
  szMatches text;
  szTeamGroups text := 'SELECT TeamGroupID FROM TeamGroup WHERE TournamentID = $1';
  szTeams text;
  szPairings text;
  szWaves text;
  szTCourses text := 'SELECT TournamentCourseID FROM TournamentCourse WHERE TournamentID = $1';
  szCourses text := 'SELECT CourseID FROM TournamentCourse WHERE TournamentID = $1';
  szSetups text := 'SELECT RoundRobinSetupID FROM MatchGroup WHERE TournamentID = $1';
  szPlayerIDs text := 'SELECT PlayerID FROM TournamentPlayer WHERE TournamentID = $1 UNION '
                      'SELECT PlayerID FROM TournamentPlayerWaiting WHERE TournamentID = $1';
  szTables text[];
  i integer;
  c refcursor;
BEGIN
  szPlayerRounds := 'SELECT TournamentPlayerRoundID FROM TournamentPlayerRound WHERE TournamentPlayerID IN (' || szPlayers || ')';
  szFlights := 'SELECT FlightID FROM Flight WHERE FlightGroupID IN (' || szFlightGroups || ')';
  szGroupRounds := 'SELECT MatchGroupRoundID FROM MatchGroupRounds WHERE MatchGroupID IN (' || szMatchGroups || ')';
  szMatches := 'SELECT MatchID FROM Match WHERE MatchGroupRoundID IN (' || szGroupRounds || ')';
  szTeams := 'SELECT TeamID FROM Team WHERE TeamGroupID IN (' || szTeamGroups || ')';
  szPairings := 'SELECT PairingID FROM Pairing WHERE TournamentRoundID IN (' || szRounds || ')';
  szWaves := 'SELECT PairingWaveID FROM PairingWave WHERE PairingID IN (' || szPairings || ')';
  szTables := ARRAY[
    'Tournament', 'TournamentID = $1',
    'FlightGroup', 'TournamentID = $1',
    'MatchGroup', 'TournamentID = $1',
    'Preferences', 'TournamentID = $1',
    'TeamGroup', 'TournamentID = $1',
    'TournamentBestBall', 'TournamentID = $1',
    'TournamentCourse', 'TournamentID = $1',
    'TournamentPlayerList($1)', 'TournamentID = $1',
    'TournamentPlayerWaiting', 'TournamentID = $1',
    'TournamentPlayoffHole', 'TournamentID = $1',
    'TournamentRound', 'TournamentID = $1',
    'TournamentStableford', 'TournamentID = $1',
    'FlightGroupRounds', 'FlightGroupID IN (' || szFlightGroups || ')',
    'MatchGroupRounds', 'MatchGroupID IN (' || szMatchGroups || ')',
    'Pairing', 'TournamentRoundID IN (' || szRounds || ')',
    'PairingRounds', 'PairingID IN (' || szPairings || ')',
    'TeamGroupDistribution', 'TeamGroupID IN (' || szTeamGroups || ')',
    'TeamGroupRounds', 'TeamGroupID IN (' || szTeamGroups || ')',
    'TournamentPlayerRound', 'TournamentPlayerID IN (' || szPlayers || ')',
    'TournamentPlayerRoundHole', 'TournamentPlayerRoundID IN (' || szPlayerRounds || ')',
    'TournamentPlayerRoundAudit', 'TournamentPlayerRoundID IN (' || szPlayerRounds || ')',
    'TournamentPlayerRoundAuditRetrieval', 'TournamentPlayerRoundID IN (' || szPlayerRounds || ')',
    'TournamentRoundHole', 'TournamentRoundID IN (' || szRounds || ')',
    'TournamentTeamRoundList(0, 0, 0)', 'TeamID IN (' || szTeams || ')',
    'Flight', 'FlightGroupID IN (' || szFlightGroups || ')',
    'FlightGroupFlightSetup', 'FlightGroupID IN (' || szFlightGroups || ')',
    'FlightGroupTieBreakRanges', 'FlightGroupID IN (' || szFlightGroups || ')',
    'FlightMember', 'FlightID IN (' || szFlights || ')',
    'MatchGroupDistribution', 'MatchGroupID IN (' || szMatchGroups || ')',
    'Match', 'MatchGroupRoundID IN (' || szGroupRounds || ')',
    'MatchHole', 'MatchID IN (' || szMatches || ')',
    'MatchAudit', 'MatchID IN (' || szMatches || ')',
    'MatchAuditRetrieval', 'MatchID IN (' || szMatches || ')',
    'TeamGroupTieBreakRanges', 'TeamGroupID IN (' || szTeamGroups || ')',
    'Team', 'TeamGroupID IN (' || szTeamGroups || ')',
    'TournamentTeamRoundHole', 'TeamRoundID IN (SELECT TeamRoundID FROM TournamentTeamRound WHERE TeamID IN (' || szTeams || '))',
    'TeamMember', 'TeamID IN (' || szTeams || ')',
    'TournamentTeamMemberRoundList(0, 0, 0, 0)', 'TeamID IN (' || szTeams || ')',
    'PairingFlight', 'PairingID IN (' || szPairings || ')',
    'PairingTieBreakRanges', 'PairingID IN (' || szPairings || ')',
    'PairingWave', 'PairingID IN (' || szPairings || ')',
    'PairingWaveShotgun', 'PairingWaveID IN (' || szWaves || ')',
    'PairingGroup', 'PairingWaveID IN (' || szWaves || ')',
    'PairingGroupMembers', 'PairingGroupID IN (SELECT PairingGroupID FROM PairingGroup WHERE PairingWaveID IN (' || szWaves || '))',
    'RoundRobinSetup', 'RoundRobinSetupID IN (' || szSetups || ')',
    'RoundRobinSetupValues', 'RoundRobinSetupID IN (' || szSetups || ')',
    'TournamentCourseShotgun', 'TournamentCourseID IN (' || szTCourses || ')',
    'TournamentTee', 'TournamentCourseID IN (' || szTCourses || ')',
    'CourseName', 'CourseID IN (' || szCourses || ')',
    'CourseClub', 'CourseClubID IN (SELECT CourseClubID FROM CourseName WHERE CourseID IN (' || szCourses || '))',
    'CourseNameHoleName', 'CourseID IN (' || szCourses || ')',
    'CourseNameShotgun', 'CourseID IN (' || szCourses || ')',
    'CourseHoleLocation', 'CourseID IN (' || szCourses || ')',
    'CourseTeeMap', 'CourseID IN (' || szCourses || ')',
    'CourseTee', 'CourseID IN (' || szCourses || ')',
    'CourseHole', 'CourseTeeID IN (SELECT CourseTeeID FROM CourseTee WHERE CourseID IN (' || szCourses || '))',
    'CourseTeeMapTee', 'CourseTeeMapID IN (SELECT CourseTeeMapID FROM CourseTeeMap WHERE CourseID IN (' || szCourses || '))',
    'Player', 'PlayerID IN (' || szPlayerIDs || ')',
    'Address', 'AddressID IN (SELECT AddressID FROM Player WHERE PlayerID IN (' || szPlayerIDs || ') UNION '
               'SELECT CourseAddressID FROM CourseClub UNION SELECT TournamentChairAddressID FROM CourseClub)',
    'TPPOnCourseLeaderboardTournamentPlayer', 'TournamentID = $1',
    'TPPOnCourseLeaderboardMatch', 'TournamentID = $1',
    'Version', 'true'];
  FOR i IN 1 .. array_length(szTables, 1) / 2 LOOP
    c := 'export' || i;
    OPEN c FOR EXECUTE 'SELECT * FROM ' || szTables[2 * i - 1] || ' WHERE ' || szTables[2 * i] USING nTournamentID;
    RETURN NEXT c;
  END LOOP;
END $$;

-- Removes the master players who play in no tournament and wait for none (with bDeletedOnly
-- only those marked deleted), with their addresses.
CREATE FUNCTION PlayerCleanup(bDeletedOnly boolean DEFAULT NULL) RETURNS void LANGUAGE plpgsql AS $$
DECLARE
  nAddresses integer[];
BEGIN
  WITH gone AS (
    DELETE FROM Player p
     WHERE NOT EXISTS (SELECT 1 FROM TournamentPlayer tp WHERE tp.PlayerID = p.PlayerID)
       AND NOT EXISTS (SELECT 1 FROM TournamentPlayerWaiting w WHERE w.PlayerID = p.PlayerID)
       AND (NOT coalesce(bDeletedOnly, false) OR p.Deleted)
    RETURNING p.AddressID)
  SELECT array_agg(AddressID) INTO nAddresses FROM gone WHERE AddressID IS NOT NULL;
  DELETE FROM Address a WHERE a.AddressID = ANY (nAddresses)
     AND NOT EXISTS (SELECT 1 FROM Player p WHERE p.AddressID = a.AddressID)
     AND NOT EXISTS (SELECT 1 FROM CourseClub c WHERE a.AddressID IN (c.CourseAddressID, c.TournamentChairAddressID));
END $$
GO
UPDATE Version SET Version = 8.7
GO
