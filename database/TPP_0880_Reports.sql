-- =============================================================================================
-- The program's database, the report views: what the report groups of the report database
-- (GARMEREX.Infrastructure.Reports/Reports_Template.sql) read as their FromClause. A report
-- selects its fields from the view (or from the function with the group's parameters) and the
-- group's criteria form filters it by the columns it names (TournamentPlayerID, FlightGroupID,
-- TournamentRoundID, MatchGroupID, CourseTeeID, ...). Same conventions as TPP_0800_Core.sql;
-- takes the database from 8.700 to 8.800.
-- =============================================================================================
-- GARMEREX Version Check
SELECT CASE WHEN MAX(Version) >= 8.8 THEN 0 WHEN MAX(Version) < 8.7 THEN 2 ELSE 1 END FROM Version
GO
-- Master players (frmReportSelectionPlayer, group 28: PlayerID).
CREATE VIEW vwRptPlayer AS
SELECT p.PlayerID, p.FirstName, p.LastName, p.Gender, p.GARMEREXNumber, p.ClubName, p.Member
  FROM Player p WHERE NOT p.Deleted;

-- Tournament players (frmReportSelectionPlayer, group 27: TournamentPlayerID).
CREATE VIEW vwRptTournamentPlayer AS
SELECT tp.TournamentID, tp.TournamentPlayerID, tp.PlayerID, coalesce(tp.FirstName, p.FirstName) AS FirstName,
       coalesce(tp.LastName, p.LastName) AS LastName, tp.EntryNumber, tp.HandicapIndex,
       coalesce(tp.ClubName, p.ClubName) AS ClubName, p.Gender, tp.Paid
  FROM TournamentPlayer tp JOIN Player p ON p.PlayerID = tp.PlayerID;

-- Flight members, players or teams (frmReportSelectionFlight: FlightGroupID).
CREATE VIEW vwRptFlight AS
SELECT fg.TournamentID, fg.FlightGroupID, fg.Name AS FlightGroupName, f.FlightID, f.Name AS FlightName,
       f.FlightNumber, fm.Position, fm.TournamentPlayerID, fm.TeamID,
       coalesce(trim(coalesce(tp.FirstName, p.FirstName, '') || ' ' || coalesce(tp.LastName, p.LastName, '')), t.Name) AS Name,
       tp.HandicapIndex
  FROM FlightGroup fg JOIN Flight f ON f.FlightGroupID = fg.FlightGroupID
       JOIN FlightMember fm ON fm.FlightID = f.FlightID
       LEFT JOIN TournamentPlayer tp ON tp.TournamentPlayerID = fm.TournamentPlayerID
       LEFT JOIN Player p ON p.PlayerID = tp.PlayerID
       LEFT JOIN Team t ON t.TeamID = fm.TeamID;

-- Team members (frmReportSelectionTeam: TeamGroupID).
CREATE VIEW vwRptTeam AS
SELECT tg.TournamentID, tg.TeamGroupID, tg.Name AS TeamGroupName, t.TeamID, t.Name AS TeamName, t.TeamNumber,
       tm.Position, tm.TournamentPlayerID, coalesce(tp.FirstName, p.FirstName) AS FirstName,
       coalesce(tp.LastName, p.LastName) AS LastName, tp.HandicapIndex, tm.Captain
  FROM TeamGroup tg JOIN Team t ON t.TeamGroupID = tg.TeamGroupID
       JOIN TeamMember tm ON tm.TeamID = t.TeamID
       JOIN TournamentPlayer tp ON tp.TournamentPlayerID = tm.TournamentPlayerID
       JOIN Player p ON p.PlayerID = tp.PlayerID;

-- Pairings: who starts when and where in each round (frmReportSelectionPairing,
-- frmReportSelectionPairingMultiple, frmReportSelectionCartSigns: TournamentID,
-- TournamentCourseID, TournamentRoundID).
CREATE VIEW vwRptPairing AS
SELECT tr.TournamentID, pr.TournamentRoundID, tr.Round, pr.TournamentCourseID,
       trim(cc.Name || ' ' || coalesce(cn.Name, '')) AS CourseName,
       to_char(make_time(g.Hour::integer, g.Minute::integer, 0), 'FMHH12:MI AM') AS TeeTime,
       g.Hour * 100 + g.Minute AS TeeTimeSort, g.Tee, g.SubTee, g.GroupNumber, gm.Position, gm.TournamentPlayerID,
       coalesce(trim(coalesce(tp.FirstName, p.FirstName, '') || ' ' || coalesce(tp.LastName, p.LastName, '')), t.Name) AS Name,
       tp.HandicapIndex, tpr.CourseHandicap
  FROM Pairing pr JOIN TournamentRound tr ON tr.TournamentRoundID = pr.TournamentRoundID
       JOIN TournamentCourse tc ON tc.TournamentCourseID = pr.TournamentCourseID
       JOIN CourseName cn ON cn.CourseID = tc.CourseID JOIN CourseClub cc ON cc.CourseClubID = cn.CourseClubID
       JOIN PairingWave w ON w.PairingID = pr.PairingID JOIN PairingGroup g ON g.PairingWaveID = w.PairingWaveID
       JOIN PairingGroupMembers gm ON gm.PairingGroupID = g.PairingGroupID
       LEFT JOIN TournamentPlayer tp ON tp.TournamentPlayerID = gm.TournamentPlayerID
       LEFT JOIN Player p ON p.PlayerID = tp.PlayerID
       LEFT JOIN TournamentPlayerRound tpr ON tpr.TournamentPlayerID = gm.TournamentPlayerID
             AND tpr.TournamentRoundID = pr.TournamentRoundID
       LEFT JOIN Team t ON t.TeamID = gm.TeamID;

-- A player's round with the flights and teams the player is in (frmReportSelectionScoring,
-- Skins, ScoringRinger, Scoresheets, Merchandise: TournamentID, TournamentRoundID, FlightGroupID,
-- FlightID, TeamGroupID).
CREATE VIEW vwRptScoring AS
SELECT tr.TournamentID, tpr.TournamentRoundID, tr.Round, tpr.TournamentPlayerID,
       coalesce(tp.FirstName, p.FirstName) AS FirstName, coalesce(tp.LastName, p.LastName) AS LastName,
       tpr.HandicapIndex, tpr.CourseHandicap, tpr.GrossScore, tpr.NetScore,
       fl.FlightGroupID, fl.FlightID, fl.FlightName, tm.TeamGroupID, tm.TeamID, tm.TeamName
  FROM TournamentPlayerRound tpr JOIN TournamentRound tr ON tr.TournamentRoundID = tpr.TournamentRoundID
       JOIN TournamentPlayer tp ON tp.TournamentPlayerID = tpr.TournamentPlayerID
       JOIN Player p ON p.PlayerID = tp.PlayerID
       LEFT JOIN (SELECT f.FlightGroupID, f.FlightID, f.Name AS FlightName, fm.TournamentPlayerID
                    FROM FlightMember fm JOIN Flight f ON f.FlightID = fm.FlightID) fl
              ON fl.TournamentPlayerID = tpr.TournamentPlayerID
       LEFT JOIN (SELECT t.TeamGroupID, t.TeamID, t.Name AS TeamName, m.TournamentPlayerID
                    FROM TeamMember m JOIN Team t ON t.TeamID = m.TeamID) tm
              ON tm.TournamentPlayerID = tpr.TournamentPlayerID;

-- A team's round with the flights the team is in (the team forms of the groups above).
CREATE VIEW vwRptTeamScoring AS
SELECT tg.TournamentID, ttr.TournamentRoundID, tr.Round, t.TeamGroupID, t.TeamID, t.Name AS TeamName,
       t.TeamNumber, ttr.GrossScore, ttr.NetScore, fl.FlightGroupID, fl.FlightID, fl.FlightName
  FROM TournamentTeamRound ttr JOIN Team t ON t.TeamID = ttr.TeamID
       JOIN TeamGroup tg ON tg.TeamGroupID = t.TeamGroupID
       JOIN TournamentRound tr ON tr.TournamentRoundID = ttr.TournamentRoundID
       LEFT JOIN (SELECT f.FlightGroupID, f.FlightID, f.Name AS FlightName, fm.TeamID
                    FROM FlightMember fm JOIN Flight f ON f.FlightID = fm.FlightID) fl
              ON fl.TeamID = t.TeamID;

-- Matches with both sides, players or teams (frmReportSelectionMatch and MatchMultiple:
-- MatchGroupID, TournamentRoundID).
CREATE VIEW vwRptMatch AS
SELECT mg.TournamentID, mg.MatchGroupID, mg.Name AS MatchGroupName, mgr.TournamentRoundID, mgr.Round, m.MatchNumber,
       coalesce(trim(coalesce(ta.FirstName, pa.FirstName, '') || ' ' || coalesce(ta.LastName, pa.LastName, '')), xa.Name,
                CASE WHEN m.ABye THEN 'Bye' END) AS AName,
       coalesce(trim(coalesce(tb.FirstName, pb.FirstName, '') || ' ' || coalesce(tb.LastName, pb.LastName, '')), xb.Name,
                CASE WHEN m.BBye THEN 'Bye' END) AS BName,
       m.Result, m.Winner
  FROM Match m JOIN MatchGroupRounds mgr ON mgr.MatchGroupRoundID = m.MatchGroupRoundID
       JOIN MatchGroup mg ON mg.MatchGroupID = mgr.MatchGroupID
       LEFT JOIN TournamentPlayer ta ON ta.TournamentPlayerID = m.ATournamentPlayerID
       LEFT JOIN Player pa ON pa.PlayerID = ta.PlayerID
       LEFT JOIN TournamentPlayer tb ON tb.TournamentPlayerID = m.BTournamentPlayerID
       LEFT JOIN Player pb ON pb.PlayerID = tb.PlayerID
       LEFT JOIN Team xa ON xa.TeamID = m.ATeamID
       LEFT JOIN Team xb ON xb.TeamID = m.BTeamID;

-- The tournament itself (group 76: TournamentID).
CREATE VIEW vwRptTournament AS
SELECT t.TournamentID, t.Name, t.Description, t.TournamentHost, t.Sponsor,
       (SELECT count(*) FROM TournamentPlayer tp WHERE tp.TournamentID = t.TournamentID)::integer AS Players,
       (SELECT count(*) FROM TournamentRound tr WHERE tr.TournamentID = t.TournamentID)::integer AS Rounds
  FROM Tournament t;

-- Tees with their holes (frmReportSelectionCourse: CourseTeeID).
CREATE VIEW vwRptCourseTee AS
SELECT ct.CourseTeeID, cc.Name AS ClubName, cn.Name AS CourseName, ct.Name AS TeeName, ct.Gender,
       ct.Rating18, ct.Slope18, ch.Hole, ch.Par, ch.Length, ch.Handicap
  FROM CourseTee ct JOIN CourseName cn ON cn.CourseID = ct.CourseID
       JOIN CourseClub cc ON cc.CourseClubID = cn.CourseClubID
       LEFT JOIN CourseHole ch ON ch.CourseTeeID = ct.CourseTeeID
GO
-- The matches of one match group of the tournament, for the bracket (tree) reports, whose
-- criteria form gives them no WHERE clause, only the parameters MatchGroupID and TournamentID.
CREATE FUNCTION RptMatchTree(nMatchGroupID integer DEFAULT NULL, nTournamentID integer DEFAULT NULL)
  RETURNS SETOF vwRptMatch LANGUAGE sql STABLE AS $$
SELECT * FROM vwRptMatch WHERE MatchGroupID = nMatchGroupID AND TournamentID = nTournamentID
$$;

-- Hole by hole statistics of the tournament's rounds (the CourseStatistics plug-in: parameters TournamentID and
-- Rounds, the selected TournamentRoundIDs as "11,12"; its WHERE clause names CourseID).
CREATE FUNCTION RptCourseStatistics(nTournamentID integer DEFAULT NULL, szRounds varchar DEFAULT NULL)
  RETURNS TABLE (TournamentID integer, CourseID integer, CourseName varchar, Hole integer, Par integer,
  Scores integer, Average numeric, Eagles integer, Birdies integer, Pars integer, Bogeys integer,
  Others integer) LANGUAGE sql STABLE AS $$
SELECT nTournamentID, cn.CourseID, trim(cc.Name || ' ' || coalesce(cn.Name, ''))::varchar, h.Hole, ch.Par::integer,
       count(*)::integer, round(avg(h.Score), 2),
       count(*) FILTER (WHERE h.Score <= ch.Par - 2)::integer, count(*) FILTER (WHERE h.Score = ch.Par - 1)::integer,
       count(*) FILTER (WHERE h.Score = ch.Par)::integer, count(*) FILTER (WHERE h.Score = ch.Par + 1)::integer,
       count(*) FILTER (WHERE h.Score >= ch.Par + 2)::integer
  FROM TournamentPlayerRound tpr JOIN TournamentRound tr ON tr.TournamentRoundID = tpr.TournamentRoundID
       JOIN TournamentPlayerRoundHole h ON h.TournamentPlayerRoundID = tpr.TournamentPlayerRoundID
       JOIN TournamentTee tt ON tt.TournamentTeeID = tpr.TournamentTeeID
       JOIN CourseTee ct ON ct.CourseTeeID = tt.CourseTeeID
       JOIN CourseHole ch ON ch.CourseTeeID = ct.CourseTeeID AND ch.Hole = h.Hole
       JOIN CourseName cn ON cn.CourseID = ct.CourseID JOIN CourseClub cc ON cc.CourseClubID = cn.CourseClubID
 WHERE tr.TournamentID = nTournamentID AND h.Score > 0
   AND tpr.TournamentRoundID = ANY (string_to_array(coalesce(szRounds, ''), ',')::integer[])
 GROUP BY cn.CourseID, cc.Name, cn.Name, h.Hole, ch.Par
$$
GO
UPDATE Version SET Version = 8.8
GO
