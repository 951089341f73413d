-- =============================================================================================
-- The program's database, scoring: the functions the scoring engine (CTournamentScores,
-- CPostScores), the post-processing (CScoringPostProcess), the real-time results (the RealTime
-- plug-in, RealTimeSettings) and the on-course scoreboard (OnCourseSettings) read, with what they
-- keep: the on-course leaderboard orders and the scoreboard audit, and the times scores last
-- changed. Same conventions as TPP_0800_Core.sql; takes the database from 8.400 to 8.500.
-- The scoring engine reads numbers as they come: a score that is missing comes back as 9999
-- and a missing course handicap as 999, the values it takes for "none" (TPPConstants).
-- =============================================================================================
-- GARMEREX Version Check
SELECT CASE WHEN MAX(Version) >= 8.5 THEN 0 WHEN MAX(Version) < 8.4 THEN 2 ELSE 1 END FROM Version
GO
-- When a round's (or a match's) scores last changed, for the real-time results.
ALTER TABLE TournamentPlayerRound ADD COLUMN ScoreModified timestamp NOT NULL DEFAULT clock_timestamp();
ALTER TABLE TournamentTeamRound ADD COLUMN ScoreModified timestamp NOT NULL DEFAULT clock_timestamp();
ALTER TABLE Match ADD COLUMN ScoreModified timestamp NOT NULL DEFAULT clock_timestamp();

CREATE TABLE TPPOnCourseLeaderboardTournamentPlayer (
  TournamentID integer NOT NULL REFERENCES Tournament ON DELETE CASCADE,
  Position integer NOT NULL, TournamentPlayerID integer REFERENCES TournamentPlayer ON DELETE SET NULL,
  PRIMARY KEY (TournamentID, Position));

CREATE TABLE TPPOnCourseLeaderboardMatch (
  TournamentID integer NOT NULL REFERENCES Tournament ON DELETE CASCADE,
  Position integer NOT NULL, MatchID integer REFERENCES Match ON DELETE SET NULL,
  PRIMARY KEY (TournamentID, Position));

-- The scoreboard's record of the scores as they stood when it was built.
CREATE TABLE TournamentPlayerRoundAudit (
  TournamentPlayerRoundID integer NOT NULL PRIMARY KEY REFERENCES TournamentPlayerRound ON DELETE CASCADE,
  TournamentID integer NOT NULL, TournamentRoundID integer NOT NULL, GrossScore integer, NetScore integer,
  HolesPlayed integer NOT NULL DEFAULT 0, DateAudited timestamp NOT NULL);

CREATE TABLE MatchAudit (
  MatchID integer NOT NULL PRIMARY KEY REFERENCES Match ON DELETE CASCADE,
  TournamentID integer NOT NULL, HolesPlayed integer NOT NULL DEFAULT 0, ResultAtTime integer,
  DateAudited timestamp NOT NULL);

SELECT count(DateLastModifiedTrack(t, n)) FROM (VALUES
  ('tpponcourseleaderboardtournamentplayer', 'TPPOnCourseLeaderboardTournamentPlayer'),
  ('tpponcourseleaderboardmatch', 'TPPOnCourseLeaderboardMatch'),
  ('tournamentplayerroundaudit', 'TournamentPlayerRoundAudit'), ('matchaudit', 'MatchAudit')) AS x(t, n)
GO
CREATE FUNCTION ScoreModifiedTouch() RETURNS trigger LANGUAGE plpgsql AS $$
BEGIN
  NEW.ScoreModified := clock_timestamp();
  RETURN NEW;
END $$;

CREATE TRIGGER trgScoreModified BEFORE UPDATE ON TournamentPlayerRound FOR EACH ROW EXECUTE FUNCTION ScoreModifiedTouch();
CREATE TRIGGER trgScoreModified BEFORE UPDATE ON TournamentTeamRound FOR EACH ROW EXECUTE FUNCTION ScoreModifiedTouch();
CREATE TRIGGER trgScoreModified BEFORE UPDATE ON Match FOR EACH ROW EXECUTE FUNCTION ScoreModifiedTouch();

-- Hole scores move their round's (or match's) time on.
CREATE FUNCTION HoleScoreModified() RETURNS trigger LANGUAGE plpgsql AS $$
BEGIN
  IF TG_TABLE_NAME = 'tournamentplayerroundhole' THEN
    UPDATE TournamentPlayerRound SET ScoreModified = clock_timestamp()
     WHERE TournamentPlayerRoundID = coalesce(NEW.TournamentPlayerRoundID, OLD.TournamentPlayerRoundID);
  ELSIF TG_TABLE_NAME = 'tournamentteamroundhole' THEN
    UPDATE TournamentTeamRound SET ScoreModified = clock_timestamp() WHERE TeamRoundID = coalesce(NEW.TeamRoundID, OLD.TeamRoundID);
  ELSE
    UPDATE Match SET ScoreModified = clock_timestamp() WHERE MatchID = coalesce(NEW.MatchID, OLD.MatchID);
  END IF;
  RETURN NULL;
END $$;

CREATE TRIGGER trgHoleScoreModified AFTER INSERT OR UPDATE OR DELETE ON TournamentPlayerRoundHole
  FOR EACH ROW EXECUTE FUNCTION HoleScoreModified();
CREATE TRIGGER trgHoleScoreModified AFTER INSERT OR UPDATE OR DELETE ON TournamentTeamRoundHole
  FOR EACH ROW EXECUTE FUNCTION HoleScoreModified();
CREATE TRIGGER trgHoleScoreModified AFTER INSERT OR UPDATE OR DELETE ON MatchHole
  FOR EACH ROW EXECUTE FUNCTION HoleScoreModified()
GO
-- ---------------------------------------------------------------------------------------------
-- The round, its tees and its settings (CTournamentScores.Initialize)
-- ---------------------------------------------------------------------------------------------
CREATE FUNCTION ScoringTournamentRound(nTournamentRoundID integer) RETURNS TABLE (TournamentRoundID integer,
  TournamentID integer, Round integer, RoundLength integer, RoundType smallint, ChicagoQuota integer, Gender char(1),
  MenSide smallint, WomenSide smallint, MenTournamentTeeID integer, WomenTournamentTeeID integer)
  LANGUAGE sql STABLE AS $$
SELECT tr.TournamentRoundID, tr.TournamentID, tr.Round, tr.RoundLength, tr.RoundType, coalesce(t.ChicagoQuota, 36),
       t.Gender, tr.MenSide, tr.WomenSide, coalesce(tr.MenTournamentTeeID, 0), coalesce(tr.WomenTournamentTeeID, 0)
  FROM TournamentRound tr JOIN Tournament t ON t.TournamentID = tr.TournamentID
 WHERE tr.TournamentRoundID = nTournamentRoundID
$$;

-- The holes the round can run to with the tournament's playoff holes.
CREATE FUNCTION ScoringMaxPlayoffHoles(nTournamentRoundID integer) RETURNS TABLE (MaxPlayoffHoles integer)
  LANGUAGE sql STABLE AS $$
SELECT (tr.RoundLength + (SELECT count(*) FROM TournamentPlayoffHole h WHERE h.TournamentID = tr.TournamentID))::integer
  FROM TournamentRound tr WHERE tr.TournamentRoundID = nTournamentRoundID
$$;

CREATE FUNCTION ScoringFlightGroupInformation(nFlightGroupID integer) RETURNS TABLE (FlightGroupID integer,
  Flights integer, Players boolean, TeamGroupID integer) LANGUAGE sql STABLE AS $$
SELECT g.FlightGroupID, (SELECT count(*) FROM Flight f WHERE f.FlightGroupID = g.FlightGroupID)::integer, g.Players,
       g.TeamGroupID
  FROM FlightGroup g WHERE g.FlightGroupID = nFlightGroupID
$$;

CREATE FUNCTION ScoringTeamGroupInformation(nTeamGroupID integer) RETURNS TABLE (TeamGroupID integer, Teams integer,
  TeamSize integer) LANGUAGE sql STABLE AS $$
SELECT g.TeamGroupID, (SELECT count(*) FROM Team t WHERE t.TeamGroupID = g.TeamGroupID)::integer, g.TeamSize
  FROM TeamGroup g WHERE g.TeamGroupID = nTeamGroupID
$$;

CREATE FUNCTION ScoringTournamentStablefordList(nTournamentRoundID integer) RETURNS TABLE (ToPar integer,
  Points integer) LANGUAGE sql STABLE AS $$
SELECT s.ToPar, s.Points FROM TournamentStableford s JOIN TournamentRound tr ON tr.TournamentID = s.TournamentID
 WHERE tr.TournamentRoundID = nTournamentRoundID
$$;

CREATE FUNCTION ScoringTournamentBestBallList(nTournamentRoundID integer) RETURNS TABLE (Hole integer,
  Balls integer) LANGUAGE sql STABLE AS $$
SELECT b.Hole, b.Balls FROM TournamentBestBall b JOIN TournamentRound tr ON tr.TournamentID = b.TournamentID
 WHERE tr.TournamentRoundID = nTournamentRoundID
$$;

-- One row a tee of the round's tournament courses (0: every tee) with its par and handicap
-- allocation by hole (a hole the tee lacks: par 0, allocation the hole's number).
CREATE FUNCTION ScoringTournamentTeeHoleList(nTournamentRoundID integer, nTournamentTeeID integer) RETURNS TABLE (
  TournamentTeeID integer, TournamentCourseID integer, CourseTeeID integer, Gender char(1),
  Par1 integer, Par2 integer, Par3 integer, Par4 integer, Par5 integer, Par6 integer, Par7 integer, Par8 integer,
  Par9 integer, Par10 integer, Par11 integer, Par12 integer, Par13 integer, Par14 integer, Par15 integer,
  Par16 integer, Par17 integer, Par18 integer, Handicap1 integer, Handicap2 integer, Handicap3 integer,
  Handicap4 integer, Handicap5 integer, Handicap6 integer, Handicap7 integer, Handicap8 integer, Handicap9 integer,
  Handicap10 integer, Handicap11 integer, Handicap12 integer, Handicap13 integer, Handicap14 integer,
  Handicap15 integer, Handicap16 integer, Handicap17 integer, Handicap18 integer) LANGUAGE sql STABLE AS $$
SELECT tt.TournamentTeeID, tt.TournamentCourseID, tt.CourseTeeID, ct.Gender,
       p[1], p[2], p[3], p[4], p[5], p[6], p[7], p[8], p[9], p[10], p[11], p[12], p[13], p[14], p[15], p[16], p[17], p[18],
       h[1], h[2], h[3], h[4], h[5], h[6], h[7], h[8], h[9], h[10], h[11], h[12], h[13], h[14], h[15], h[16], h[17], h[18]
  FROM TournamentRound tr JOIN TournamentCourse tc ON tc.TournamentID = tr.TournamentID
       JOIN TournamentTee tt ON tt.TournamentCourseID = tc.TournamentCourseID
       JOIN CourseTee ct ON ct.CourseTeeID = tt.CourseTeeID
       CROSS JOIN LATERAL (SELECT ARRAY(SELECT coalesce(ch.Par, 0)::integer FROM generate_series(1, 18) n
                                          LEFT JOIN CourseHole ch ON ch.CourseTeeID = ct.CourseTeeID AND ch.Hole = n ORDER BY n) AS p,
                                  ARRAY(SELECT coalesce(ch.Handicap, n)::integer FROM generate_series(1, 18) n
                                          LEFT JOIN CourseHole ch ON ch.CourseTeeID = ct.CourseTeeID AND ch.Hole = n ORDER BY n) AS h) x
 WHERE tr.TournamentRoundID = nTournamentRoundID
   AND (coalesce(nTournamentTeeID, 0) = 0 OR tt.TournamentTeeID = nTournamentTeeID)
$$
GO
-- ---------------------------------------------------------------------------------------------
-- Scores (the players', the teams', hole by hole)
-- ---------------------------------------------------------------------------------------------
-- The round's player scores. With a team group (bNoTeams 0) only its teams' players, with their
-- team, place on it and the team's course handicap and skins; with a flight group (bUseFlights 1)
-- each with the flight of the player (or of the player's team).
CREATE FUNCTION ScoringScoreListPlayer(bUseFlights integer, bNoTeams integer, nTournamentRoundID integer,
  nTeamGroupID integer, nFlightGroupID integer) RETURNS TABLE (TournamentPlayerRoundID integer,
  TournamentPlayerID integer, PlayerID integer, TeamID integer, TeamRoundID integer, "position" integer,
  FlightID integer, TournamentRoundID integer, Round integer, TournamentTeeID integer, TournamentTeeID36 integer,
  Side integer, StatusID integer, Cut boolean, CourseHandicap integer, HandicapIndex numeric, Pro smallint,
  ReturnSequence integer, GrossTotal integer, GrossFront integer, GrossBack integer, NetTotal integer,
  NetFront integer, NetBack integer, PlayerGrossSkins boolean, PlayerNetSkins boolean, TeamGrossSkins boolean,
  TeamNetSkins boolean, TotalTeamCourseHandicap integer) LANGUAGE sql STABLE AS $$
SELECT tpr.TournamentPlayerRoundID, tpr.TournamentPlayerID, tp.PlayerID, tm.TeamID, ttr.TeamRoundID,
       coalesce(tm.Position, 0), fl.FlightID, tpr.TournamentRoundID, tr.Round, coalesce(tpr.TournamentTeeID, 0),
       coalesce(tpr.TournamentTeeID36, 0), tpr.Side::integer, tpr.StatusID::integer, tpr.Cut,
       coalesce(tpr.CourseHandicap, 999), tpr.HandicapIndex, coalesce(tp.Pro, p.Pro, 0::smallint),
       coalesce(tpr.ReturnSequence, 0), coalesce(tpr.GrossScore, 9999), coalesce(tpr.GrossScoreFront9, 9999),
       coalesce(tpr.GrossScoreBack9, 9999), coalesce(tpr.NetScore, 9999), coalesce(tpr.NetScoreFront9, 9999),
       coalesce(tpr.NetScoreBack9, 9999), tpr.GrossSkins, tpr.NetSkins, coalesce(ttr.GrossSkins, false),
       coalesce(ttr.NetSkins, false),
       coalesce((SELECT round(h.CourseHandicap)::integer FROM TeamRoundHandicap(tm.TeamID, tpr.TournamentRoundID) h), 0)
  FROM TournamentPlayerRound tpr JOIN TournamentRound tr ON tr.TournamentRoundID = tpr.TournamentRoundID
       JOIN TournamentPlayer tp ON tp.TournamentPlayerID = tpr.TournamentPlayerID JOIN Player p ON p.PlayerID = tp.PlayerID
       LEFT JOIN (TeamMember tm JOIN Team t ON t.TeamID = tm.TeamID AND t.TeamGroupID = nTeamGroupID)
              ON bNoTeams = 0 AND tm.TournamentPlayerID = tpr.TournamentPlayerID
       LEFT JOIN TournamentTeamRound ttr ON ttr.TeamID = tm.TeamID AND ttr.TournamentRoundID = tpr.TournamentRoundID
       LEFT JOIN (SELECT fm.TournamentPlayerID, fm.TeamID, f.FlightID FROM FlightMember fm JOIN Flight f ON f.FlightID = fm.FlightID
                   WHERE f.FlightGroupID = nFlightGroupID) fl
              ON bUseFlights = 1 AND (fl.TournamentPlayerID = tpr.TournamentPlayerID OR fl.TeamID = tm.TeamID)
 WHERE tpr.TournamentRoundID = nTournamentRoundID AND (bNoTeams <> 0 OR tm.TeamID IS NOT NULL)
$$;

-- The round's team scores entered for the team (not from its players), with the team's tee:
-- the one most of its players play.
CREATE FUNCTION ScoringScoreListManualTeam(nTournamentRoundID integer, nTeamGroupID integer, nFlightGroupID integer)
  RETURNS TABLE (TeamRoundID integer, TeamID integer, TournamentRoundID integer, Round integer, FlightID integer,
  TournamentTeeID integer, TournamentCourseID integer, CourseHandicap integer, StatusID integer, Cut boolean,
  ReturnSequence integer, TeamGrossSkins boolean, TeamNetSkins boolean, GrossTotal integer, GrossFront integer,
  GrossBack integer, NetTotal integer, NetFront integer, NetBack integer) LANGUAGE sql STABLE AS $$
SELECT ttr.TeamRoundID, ttr.TeamID, ttr.TournamentRoundID, tr.Round, fl.FlightID, coalesce(tee.TournamentTeeID, 0),
       coalesce(tee.TournamentCourseID, 0), coalesce(round(h.CourseHandicap)::integer, 999), ttr.StatusID::integer, ttr.Cut,
       coalesce(ttr.ReturnSequence, 0), ttr.GrossSkins, ttr.NetSkins, coalesce(ttr.GrossScore, 9999),
       coalesce(ttr.GrossScoreFront9, 9999), coalesce(ttr.GrossScoreBack9, 9999), coalesce(ttr.NetScore, 9999),
       coalesce(ttr.NetScoreFront9, 9999), coalesce(ttr.NetScoreBack9, 9999)
  FROM TournamentTeamRound ttr JOIN Team t ON t.TeamID = ttr.TeamID
       JOIN TournamentRound tr ON tr.TournamentRoundID = ttr.TournamentRoundID
       CROSS JOIN LATERAL TeamRoundHandicap(ttr.TeamID, ttr.TournamentRoundID) h
       LEFT JOIN LATERAL (SELECT tpr.TournamentTeeID, tt.TournamentCourseID FROM TeamMember tm
                            JOIN TournamentPlayerRound tpr ON tpr.TournamentPlayerID = tm.TournamentPlayerID
                                                          AND tpr.TournamentRoundID = ttr.TournamentRoundID
                            JOIN TournamentTee tt ON tt.TournamentTeeID = tpr.TournamentTeeID
                           WHERE tm.TeamID = ttr.TeamID GROUP BY tpr.TournamentTeeID, tt.TournamentCourseID
                           ORDER BY count(*) DESC, tpr.TournamentTeeID LIMIT 1) tee ON true
       LEFT JOIN (SELECT fm.TournamentPlayerID, fm.TeamID, f.FlightID FROM FlightMember fm JOIN Flight f ON f.FlightID = fm.FlightID
                   WHERE f.FlightGroupID = nFlightGroupID) fl
              ON fl.TeamID = ttr.TeamID
 WHERE ttr.TournamentRoundID = nTournamentRoundID AND t.TeamGroupID = nTeamGroupID
$$;

CREATE FUNCTION ScoringTeamHoleScoreList(nTeamRoundID integer) RETURNS TABLE (Hole integer, Score integer,
  ScoreNet integer, ScoreX boolean) LANGUAGE sql STABLE AS $$
SELECT h.Hole, h.Score, h.ScoreNet, h.ScoreX FROM TournamentTeamRoundHole h WHERE h.TeamRoundID = nTeamRoundID
$$;

-- A player round's hole scores from hole nFrom to nTo (0, 0: all); no score reads 9999.
CREATE FUNCTION ScoringPlayerHoleScoreList(nTournamentPlayerRoundID integer, nFrom integer, nTo integer)
  RETURNS TABLE (Hole integer, Score integer, ScoreX boolean) LANGUAGE sql STABLE AS $$
SELECT h.Hole, coalesce(h.Score, 9999), h.ScoreX FROM TournamentPlayerRoundHole h
 WHERE h.TournamentPlayerRoundID = nTournamentPlayerRoundID
   AND (coalesce(nTo, 0) = 0 OR h.Hole BETWEEN nFrom AND nTo)
 ORDER BY h.Hole
$$;

-- The round's player rounds for equitable stroke control scores.
CREATE FUNCTION ScoringScoreListESC(nTournamentRoundID integer) RETURNS TABLE (TournamentPlayerRoundID integer,
  TournamentPlayerID integer, PlayerID integer, Round integer, TournamentTeeID integer, TournamentTeeID36 integer,
  Side integer, StatusID integer, Cut boolean, HandicapIndex numeric, CourseHandicapRaw integer, ESCScore integer)
  LANGUAGE sql STABLE AS $$
SELECT tpr.TournamentPlayerRoundID, tpr.TournamentPlayerID, tp.PlayerID, tr.Round, coalesce(tpr.TournamentTeeID, 0),
       coalesce(tpr.TournamentTeeID36, 0), tpr.Side::integer, tpr.StatusID::integer, tpr.Cut,
       coalesce(tpr.HandicapIndex, 999), coalesce(tpr.CourseHandicapRaw, 999), coalesce(tpr.ESCScore, tpr.GrossScore, 9999)
  FROM TournamentPlayerRound tpr JOIN TournamentRound tr ON tr.TournamentRoundID = tpr.TournamentRoundID
       JOIN TournamentPlayer tp ON tp.TournamentPlayerID = tpr.TournamentPlayerID
 WHERE tpr.TournamentRoundID = nTournamentRoundID
$$;

-- For each round of the tournament, how many scores of each kind it has (NULL for none):
-- players' totals and hole by hole, those of the team group's players, the teams' own.
CREATE FUNCTION ScoringScoredRounds(nTournamentID integer, nTeamGroupID integer) RETURNS TABLE (
  TournamentRoundID integer, Round integer, PlayerTotal integer, PlayerHBH integer, TeamPlayerTotal integer,
  TeamPlayerHBH integer, TeamTotal integer, TeamHBH integer) LANGUAGE sql STABLE AS $$
SELECT tr.TournamentRoundID, tr.Round,
       NULLIF((SELECT count(*) FROM TournamentPlayerRound r WHERE r.TournamentRoundID = tr.TournamentRoundID
                  AND r.GrossScore IS NOT NULL), 0)::integer,
       NULLIF((SELECT count(DISTINCT r.TournamentPlayerRoundID) FROM TournamentPlayerRound r
                 JOIN TournamentPlayerRoundHole h ON h.TournamentPlayerRoundID = r.TournamentPlayerRoundID
                WHERE r.TournamentRoundID = tr.TournamentRoundID), 0)::integer,
       NULLIF((SELECT count(*) FROM TournamentPlayerRound r JOIN TeamMember tm ON tm.TournamentPlayerID = r.TournamentPlayerID
                 JOIN Team t ON t.TeamID = tm.TeamID
                WHERE r.TournamentRoundID = tr.TournamentRoundID AND t.TeamGroupID = nTeamGroupID
                  AND r.GrossScore IS NOT NULL), 0)::integer,
       NULLIF((SELECT count(DISTINCT r.TournamentPlayerRoundID) FROM TournamentPlayerRound r
                 JOIN TournamentPlayerRoundHole h ON h.TournamentPlayerRoundID = r.TournamentPlayerRoundID
                 JOIN TeamMember tm ON tm.TournamentPlayerID = r.TournamentPlayerID JOIN Team t ON t.TeamID = tm.TeamID
                WHERE r.TournamentRoundID = tr.TournamentRoundID AND t.TeamGroupID = nTeamGroupID), 0)::integer,
       NULLIF((SELECT count(*) FROM TournamentTeamRound r JOIN Team t ON t.TeamID = r.TeamID
                WHERE r.TournamentRoundID = tr.TournamentRoundID AND t.TeamGroupID = nTeamGroupID
                  AND r.GrossScore IS NOT NULL), 0)::integer,
       NULLIF((SELECT count(DISTINCT r.TeamRoundID) FROM TournamentTeamRound r JOIN Team t ON t.TeamID = r.TeamID
                 JOIN TournamentTeamRoundHole h ON h.TeamRoundID = r.TeamRoundID
                WHERE r.TournamentRoundID = tr.TournamentRoundID AND t.TeamGroupID = nTeamGroupID), 0)::integer
  FROM TournamentRound tr WHERE tr.TournamentID = nTournamentID
$$;

-- The nine (side) each team plays in each round: the one most of its players play.
CREATE FUNCTION ScoringTeamSide(nTournamentID integer) RETURNS TABLE (TeamID integer, TournamentRoundID integer,
  Side integer) LANGUAGE sql STABLE AS $$
SELECT tm.TeamID, tpr.TournamentRoundID, (mode() WITHIN GROUP (ORDER BY tpr.Side))::integer
  FROM TeamMember tm JOIN Team t ON t.TeamID = tm.TeamID JOIN TeamGroup g ON g.TeamGroupID = t.TeamGroupID
       JOIN TournamentPlayerRound tpr ON tpr.TournamentPlayerID = tm.TournamentPlayerID
 WHERE g.TournamentID = nTournamentID
 GROUP BY tm.TeamID, tpr.TournamentRoundID
$$;

-- The players of a round for the score entry screen (CPostScores): tee time, pairing place,
-- flight of the flight group, team of the team group and its course handicap; inactive
-- (withdrawn, disqualified ...) players only with bIncludeInactive 1.
CREATE FUNCTION ScoringTournamentPlayerList(nTournamentRoundID integer, nFlightGroupID integer, nTeamGroupID integer,
  bIncludeInactive integer) RETURNS TABLE (TournamentPlayerRoundID integer, TournamentPlayerID integer,
  TournamentTeeID integer, Side integer, CourseHandicap integer, StatusID integer, DatePlayed timestamp,
  FlightID integer, TeamID integer, TeamPosition integer, TeamCourseHandicap integer, Hour integer, Minute integer,
  Tee integer, SubTee varchar, PairingPosition integer) LANGUAGE sql STABLE AS $$
SELECT tpr.TournamentPlayerRoundID, tpr.TournamentPlayerID, tpr.TournamentTeeID, tpr.Side::integer,
       coalesce(tpr.CourseHandicap, 999), tpr.StatusID::integer, tpr.DatePlayed, fl.FlightID, coalesce(tm.TeamID, 0),
       coalesce(tm.Position, 0),
       coalesce((SELECT round(h.CourseHandicap)::integer FROM TeamRoundHandicap(tm.TeamID, tpr.TournamentRoundID) h), 999),
       coalesce(pg.Hour, 0)::integer, coalesce(pg.Minute, 0)::integer, coalesce(pg.Tee, 0), pg.SubTee,
       coalesce(pg.Position, 0)
  FROM TournamentPlayerRound tpr
       LEFT JOIN (TeamMember tm JOIN Team t ON t.TeamID = tm.TeamID AND t.TeamGroupID = nTeamGroupID)
              ON tm.TournamentPlayerID = tpr.TournamentPlayerID
       LEFT JOIN (SELECT fm.TournamentPlayerID, fm.TeamID, f.FlightID FROM FlightMember fm JOIN Flight f ON f.FlightID = fm.FlightID
                   WHERE f.FlightGroupID = nFlightGroupID) fl
              ON fl.TournamentPlayerID = tpr.TournamentPlayerID OR fl.TeamID = tm.TeamID
       LEFT JOIN LATERAL (SELECT g.Hour, g.Minute, g.Tee, g.SubTee, m.Position
                            FROM Pairing p CROSS JOIN LATERAL PairingGroupMemberPlayers(0, p.PairingID, 0, 0) m
                                 JOIN PairingGroup g ON g.PairingGroupID = m.PairingGroupID
                           WHERE p.TournamentRoundID = tpr.TournamentRoundID AND m.TournamentPlayerID = tpr.TournamentPlayerID
                           LIMIT 1) pg ON true
 WHERE tpr.TournamentRoundID = nTournamentRoundID AND (bIncludeInactive = 1 OR tpr.StatusID = 1)
$$;

-- Each player's (team's) tee time, tee and place in the pairings of the tournament's rounds (0:
-- all), with the course, for the tie-break by pairing.
CREATE FUNCTION ScoringPairingTieBreakingPlayers(nTournamentID integer, nTournamentRoundID integer) RETURNS TABLE (
  TournamentPlayerID integer, TournamentRoundID integer, Hour integer, Minute integer, Tee integer, SubTee varchar,
  "position" integer, TournamentCourseID integer, PrimaryCourse boolean) LANGUAGE sql STABLE AS $$
SELECT DISTINCT ON (m.TournamentPlayerID, p.TournamentRoundID) m.TournamentPlayerID, p.TournamentRoundID,
       g.Hour::integer, g.Minute::integer, g.Tee, g.SubTee, m.Position, p.TournamentCourseID, tc.PrimaryCourse
  FROM Pairing p JOIN TournamentRound tr ON tr.TournamentRoundID = p.TournamentRoundID
       JOIN TournamentCourse tc ON tc.TournamentCourseID = p.TournamentCourseID
       CROSS JOIN LATERAL PairingGroupMemberPlayers(0, p.PairingID, 0, 0) m
       JOIN PairingGroup g ON g.PairingGroupID = m.PairingGroupID
 WHERE tr.TournamentID = nTournamentID AND (coalesce(nTournamentRoundID, 0) = 0 OR p.TournamentRoundID = nTournamentRoundID)
 ORDER BY m.TournamentPlayerID, p.TournamentRoundID, g.GroupNumber
$$;

CREATE FUNCTION ScoringPairingTieBreakingTeams(nTournamentID integer, nTournamentRoundID integer, nTeamGroupID integer)
  RETURNS TABLE (TeamID integer, TournamentRoundID integer, Hour integer, Minute integer, Tee integer, SubTee varchar,
  "position" integer, TournamentCourseID integer, PrimaryCourse boolean) LANGUAGE sql STABLE AS $$
SELECT DISTINCT ON (tm.TeamID, x.TournamentRoundID) tm.TeamID, x.TournamentRoundID, x.Hour, x.Minute, x.Tee, x.SubTee,
       x.Position, x.TournamentCourseID, x.PrimaryCourse
  FROM ScoringPairingTieBreakingPlayers(nTournamentID, nTournamentRoundID) x
       JOIN TeamMember tm ON tm.TournamentPlayerID = x.TournamentPlayerID
       JOIN Team t ON t.TeamID = tm.TeamID AND t.TeamGroupID = nTeamGroupID
 ORDER BY tm.TeamID, x.TournamentRoundID, x.Hour, x.Minute, x.Position
$$;

-- The gender code ('M', 'F') of a tournament player: the player's own, or with bTee 1 the
-- gender of the tee the player plays the tournament's first round from when there is one.
CREATE FUNCTION TournamentPlayerGender(nTournamentPlayerID integer, bTee integer) RETURNS char(1) LANGUAGE sql STABLE AS $$
SELECT coalesce(CASE WHEN bTee = 1 THEN
                  (SELECT ct.Gender FROM TournamentPlayerRound tpr JOIN TournamentRound tr ON tr.TournamentRoundID = tpr.TournamentRoundID
                          JOIN TournamentTee tt ON tt.TournamentTeeID = tpr.TournamentTeeID
                          JOIN CourseTee ct ON ct.CourseTeeID = tt.CourseTeeID
                    WHERE tpr.TournamentPlayerID = nTournamentPlayerID ORDER BY tr.Round LIMIT 1) END,
                (SELECT p.Gender FROM TournamentPlayer tp JOIN Player p ON p.PlayerID = tp.PlayerID
                  WHERE tp.TournamentPlayerID = nTournamentPlayerID))
$$;

-- The players' lines of the newspaper results (CScoringPostProcess): name, club and hometown, and team (of the
-- tournament's first team group the player is on), one line a player.
CREATE FUNCTION ReportScoringNewspaperPlayer(nTournamentID integer) RETURNS TABLE (TournamentPlayerID integer,
  FirstName varchar, LastName varchar, ClubName varchar, Hometown varchar, TeamID integer, TeamName varchar)
  LANGUAGE sql STABLE AS $$
SELECT DISTINCT ON (tp.TournamentPlayerID) tp.TournamentPlayerID, coalesce(tp.FirstName, p.FirstName), coalesce(tp.LastName, p.LastName),
       coalesce(tp.ClubName, p.ClubName), coalesce(tp.Hometown, p.Hometown), tm.TeamID, t.Name
  FROM TournamentPlayer tp JOIN Player p ON p.PlayerID = tp.PlayerID
       LEFT JOIN TeamMember tm ON tm.TournamentPlayerID = tp.TournamentPlayerID
       LEFT JOIN Team t ON t.TeamID = tm.TeamID
 WHERE tp.TournamentID = nTournamentID
 ORDER BY tp.TournamentPlayerID, t.TeamGroupID
$$
GO
-- ---------------------------------------------------------------------------------------------
-- Course statistics for the real-time results (CRealTimeCourseStats): over the rounds named
-- by number in szRounds, each course's and hole's scores counted against the hole's par on the
-- tee played (2 or more under: eagles; 1 under: birdies; par; 1 over: bogeys; 2 over: double
-- bogeys; more: others).
-- ---------------------------------------------------------------------------------------------
CREATE FUNCTION CourseStatisticsHoles(nTournamentID integer, szRounds varchar) RETURNS TABLE (CourseID integer,
  TournamentPlayerRoundID integer, Hole integer, Score integer, Par integer) LANGUAGE sql STABLE AS $$
SELECT tc.CourseID, h.TournamentPlayerRoundID, h.Hole, h.Score, ch.Par::integer
  FROM TournamentPlayerRoundHole h JOIN TournamentPlayerRound tpr ON tpr.TournamentPlayerRoundID = h.TournamentPlayerRoundID
       JOIN TournamentRound tr ON tr.TournamentRoundID = tpr.TournamentRoundID
       JOIN TournamentTee tt ON tt.TournamentTeeID = tpr.TournamentTeeID
       JOIN TournamentCourse tc ON tc.TournamentCourseID = tt.TournamentCourseID
       JOIN CourseHole ch ON ch.CourseTeeID = tt.CourseTeeID AND ch.Hole = h.Hole
 WHERE tr.TournamentID = nTournamentID AND NOT h.ScoreX AND h.Score IS NOT NULL
   AND tr.Round::text = ANY (string_to_array(replace(coalesce(szRounds, ''), ' ', ''), ','))
$$;

CREATE FUNCTION Course_Statistics(nTournamentID integer, szRounds varchar) RETURNS TABLE (CourseID integer,
  Total_Count integer, Total_Avg numeric, TotalEagles integer, TotalBirdies integer, TotalPars integer,
  TotalBogeys integer, TotalDoubleBogeys integer, TotalOthers integer, Front9_Count integer, Front9_Avg numeric,
  Front9Eagles integer, Front9Birdies integer, Front9Pars integer, Front9Bogeys integer, Front9DoubleBogeys integer,
  Front9Others integer, Back9_Count integer, Back9_Avg numeric, Back9Eagles integer, Back9Birdies integer,
  Back9Pars integer, Back9Bogeys integer, Back9DoubleBogeys integer, Back9Others integer) LANGUAGE sql STABLE AS $$
WITH s AS (SELECT * FROM CourseStatisticsHoles(nTournamentID, szRounds)),
     r AS (SELECT s.CourseID, s.TournamentPlayerRoundID,
                  CASE WHEN count(*) FILTER (WHERE s.Hole BETWEEN 1 AND 9) = 9 THEN sum(s.Score) FILTER (WHERE s.Hole BETWEEN 1 AND 9) END AS F,
                  CASE WHEN count(*) FILTER (WHERE s.Hole BETWEEN 10 AND 18) = 9 THEN sum(s.Score) FILTER (WHERE s.Hole BETWEEN 10 AND 18) END AS B
             FROM s GROUP BY s.CourseID, s.TournamentPlayerRoundID)
SELECT c.CourseID,
       (SELECT count(*) FROM r WHERE r.CourseID = c.CourseID AND r.F IS NOT NULL AND r.B IS NOT NULL)::integer,
       (SELECT round(avg(r.F + r.B), 2) FROM r WHERE r.CourseID = c.CourseID),
       count(*) FILTER (WHERE s.Score - s.Par <= -2)::integer, count(*) FILTER (WHERE s.Score - s.Par = -1)::integer,
       count(*) FILTER (WHERE s.Score = s.Par)::integer, count(*) FILTER (WHERE s.Score - s.Par = 1)::integer,
       count(*) FILTER (WHERE s.Score - s.Par = 2)::integer, count(*) FILTER (WHERE s.Score - s.Par > 2)::integer,
       (SELECT count(*) FROM r WHERE r.CourseID = c.CourseID AND r.F IS NOT NULL)::integer,
       (SELECT round(avg(r.F), 2) FROM r WHERE r.CourseID = c.CourseID),
       count(*) FILTER (WHERE s.Hole <= 9 AND s.Score - s.Par <= -2)::integer,
       count(*) FILTER (WHERE s.Hole <= 9 AND s.Score - s.Par = -1)::integer,
       count(*) FILTER (WHERE s.Hole <= 9 AND s.Score = s.Par)::integer,
       count(*) FILTER (WHERE s.Hole <= 9 AND s.Score - s.Par = 1)::integer,
       count(*) FILTER (WHERE s.Hole <= 9 AND s.Score - s.Par = 2)::integer,
       count(*) FILTER (WHERE s.Hole <= 9 AND s.Score - s.Par > 2)::integer,
       (SELECT count(*) FROM r WHERE r.CourseID = c.CourseID AND r.B IS NOT NULL)::integer,
       (SELECT round(avg(r.B), 2) FROM r WHERE r.CourseID = c.CourseID),
       count(*) FILTER (WHERE s.Hole > 9 AND s.Score - s.Par <= -2)::integer,
       count(*) FILTER (WHERE s.Hole > 9 AND s.Score - s.Par = -1)::integer,
       count(*) FILTER (WHERE s.Hole > 9 AND s.Score = s.Par)::integer,
       count(*) FILTER (WHERE s.Hole > 9 AND s.Score - s.Par = 1)::integer,
       count(*) FILTER (WHERE s.Hole > 9 AND s.Score - s.Par = 2)::integer,
       count(*) FILTER (WHERE s.Hole > 9 AND s.Score - s.Par > 2)::integer
  FROM (SELECT DISTINCT tc.CourseID FROM TournamentCourse tc WHERE tc.TournamentID = nTournamentID) c
       LEFT JOIN s ON s.CourseID = c.CourseID
 GROUP BY c.CourseID
$$;

-- Rank 1 is the hole played hardest against its par.
CREATE FUNCTION Course_HoleStatistics(nTournamentID integer, szRounds varchar) RETURNS TABLE (CourseID integer,
  Hole integer, Par integer, TimesPlayed integer, Average numeric, ToPar numeric, Rank integer, Eagles integer,
  Birdies integer, Pars integer, Bogeys integer, DoubleBogeys integer, Others integer) LANGUAGE sql STABLE AS $$
SELECT x.*, (rank() OVER (PARTITION BY x.CourseID ORDER BY x.ToPar DESC NULLS LAST))::integer, k.*
  FROM (SELECT s.CourseID, s.Hole, (mode() WITHIN GROUP (ORDER BY s.Par))::integer AS Par, count(*)::integer AS TimesPlayed,
               round(avg(s.Score), 2) AS Average, round(avg(s.Score - s.Par), 2) AS ToPar
          FROM CourseStatisticsHoles(nTournamentID, szRounds) s GROUP BY s.CourseID, s.Hole) x
       JOIN LATERAL (SELECT count(*) FILTER (WHERE s.Score - s.Par <= -2)::integer AS Eagles,
                            count(*) FILTER (WHERE s.Score - s.Par = -1)::integer AS Birdies,
                            count(*) FILTER (WHERE s.Score = s.Par)::integer AS Pars,
                            count(*) FILTER (WHERE s.Score - s.Par = 1)::integer AS Bogeys,
                            count(*) FILTER (WHERE s.Score - s.Par = 2)::integer AS DoubleBogeys,
                            count(*) FILTER (WHERE s.Score - s.Par > 2)::integer AS Others
                       FROM CourseStatisticsHoles(nTournamentID, szRounds) s
                      WHERE s.CourseID = x.CourseID AND s.Hole = x.Hole) k ON true
$$;

-- The holes' lengths on the tournament's tees of each course: "380", or "350 - 420" when the
-- tees differ; LengthSort the longest.
CREATE FUNCTION TournamentCourseHoleInformation(nTournamentID integer) RETURNS TABLE (CourseID integer, Hole integer,
  Length varchar, LengthSort integer) LANGUAGE sql STABLE AS $$
SELECT tc.CourseID, ch.Hole::integer,
       CASE WHEN min(ch.Length) = max(ch.Length) THEN min(ch.Length)::varchar ELSE min(ch.Length) || ' - ' || max(ch.Length) END,
       max(ch.Length)
  FROM TournamentCourse tc JOIN TournamentTee tt ON tt.TournamentCourseID = tc.TournamentCourseID
       JOIN CourseHole ch ON ch.CourseTeeID = tt.CourseTeeID
 WHERE tc.TournamentID = nTournamentID AND ch.Length IS NOT NULL
 GROUP BY tc.CourseID, ch.Hole
$$
GO
-- ---------------------------------------------------------------------------------------------
-- Scores changed since a time (CRealTimeSend)
-- ---------------------------------------------------------------------------------------------
CREATE FUNCTION TPPRealTimePlayerScoresUpdated(nTournamentID integer, dtSince timestamp) RETURNS TABLE (
  TournamentPlayerID integer, TournamentRoundID integer) LANGUAGE sql STABLE AS $$
SELECT tpr.TournamentPlayerID, tpr.TournamentRoundID
  FROM TournamentPlayerRound tpr JOIN TournamentRound tr ON tr.TournamentRoundID = tpr.TournamentRoundID
 WHERE tr.TournamentID = nTournamentID AND tpr.ScoreModified > dtSince
$$;

CREATE FUNCTION TPPRealTimeTeamScoresUpdated(nTeamGroupID integer, dtSince timestamp) RETURNS TABLE (TeamID integer,
  TournamentRoundID integer) LANGUAGE sql STABLE AS $$
SELECT ttr.TeamID, ttr.TournamentRoundID FROM TournamentTeamRound ttr JOIN Team t ON t.TeamID = ttr.TeamID
 WHERE t.TeamGroupID = nTeamGroupID AND ttr.ScoreModified > dtSince
$$;

CREATE FUNCTION TPPRealTimeMatchScoresUpdated(nMatchGroupID integer, dtSince timestamp) RETURNS TABLE (MatchID integer,
  MatchNumber integer, Round integer, TournamentRoundID integer) LANGUAGE sql STABLE AS $$
SELECT m.MatchID, m.MatchNumber, r.Round, r.TournamentRoundID
  FROM Match m JOIN MatchGroupRounds r ON r.MatchGroupRoundID = m.MatchGroupRoundID
 WHERE r.MatchGroupID = nMatchGroupID AND m.ScoreModified > dtSince
$$
GO
-- ---------------------------------------------------------------------------------------------
-- The on-course scoreboard (CTPPOnCourseSettings)
-- ---------------------------------------------------------------------------------------------
CREATE FUNCTION TPPOnCourseLeaderboardTournamentPlayerList(nTournamentID integer DEFAULT NULL) RETURNS TABLE (
  TournamentID integer, "position" integer, TournamentPlayerID integer) LANGUAGE sql STABLE AS $$
SELECT l.TournamentID, l.Position, l.TournamentPlayerID FROM TPPOnCourseLeaderboardTournamentPlayer l
 WHERE l.TournamentID = nTournamentID ORDER BY l.Position
$$;

-- szIDPlayers: the leaderboard's players in order, 0 for an empty place.
CREATE FUNCTION TPPOnCourseLeaderboardTournamentPlayerUpdate(nTournamentID integer DEFAULT NULL,
  szIDPlayers text DEFAULT NULL) RETURNS void LANGUAGE plpgsql AS $$
BEGIN
  DELETE FROM TPPOnCourseLeaderboardTournamentPlayer WHERE TournamentID = nTournamentID;
  INSERT INTO TPPOnCourseLeaderboardTournamentPlayer (TournamentID, Position, TournamentPlayerID)
  SELECT nTournamentID, a.n, NULLIF(NULLIF(trim(a.v), '')::integer, 0)
    FROM unnest(string_to_array(coalesce(szIDPlayers, ''), ',')) WITH ORDINALITY AS a(v, n);
END $$;

CREATE FUNCTION TPPOnCourseLeaderboardMatchListTournament(nTournamentID integer DEFAULT NULL) RETURNS TABLE (
  TournamentID integer, "position" integer, MatchID integer) LANGUAGE sql STABLE AS $$
SELECT l.TournamentID, l.Position, l.MatchID FROM TPPOnCourseLeaderboardMatch l
 WHERE l.TournamentID = nTournamentID ORDER BY l.Position
$$;

CREATE FUNCTION TPPOnCourseLeaderboardMatchUpdateTournament(nTournamentID integer DEFAULT NULL,
  szIDMatch text DEFAULT NULL) RETURNS void LANGUAGE plpgsql AS $$
BEGIN
  DELETE FROM TPPOnCourseLeaderboardMatch WHERE TournamentID = nTournamentID;
  INSERT INTO TPPOnCourseLeaderboardMatch (TournamentID, Position, MatchID)
  SELECT nTournamentID, a.n, NULLIF(NULLIF(trim(a.v), '')::integer, 0)
    FROM unnest(string_to_array(coalesce(szIDMatch, ''), ',')) WITH ORDINALITY AS a(v, n);
END $$;

-- Records the tournament's scores (player rounds and matches) of the rounds in szRoundID (round
-- IDs by comma) as they stand now.
CREATE FUNCTION TPPOnCourseScoreboardBuildAuditTable(nTournamentID integer DEFAULT NULL, szRoundID varchar DEFAULT NULL)
  RETURNS void LANGUAGE plpgsql AS $$
DECLARE
  nRounds integer[] := ARRAY(SELECT trim(v)::integer FROM unnest(string_to_array(coalesce(szRoundID, ''), ',')) AS a(v)
                              WHERE trim(v) <> '');
BEGIN
  DELETE FROM TournamentPlayerRoundAudit WHERE TournamentID = nTournamentID;
  INSERT INTO TournamentPlayerRoundAudit (TournamentPlayerRoundID, TournamentID, TournamentRoundID, GrossScore, NetScore,
         HolesPlayed, DateAudited)
  SELECT tpr.TournamentPlayerRoundID, nTournamentID, tpr.TournamentRoundID, tpr.GrossScore, tpr.NetScore,
         (SELECT count(*) FROM TournamentPlayerRoundHole h WHERE h.TournamentPlayerRoundID = tpr.TournamentPlayerRoundID
             AND h.Score IS NOT NULL), clock_timestamp()
    FROM TournamentPlayerRound tpr JOIN TournamentRound tr ON tr.TournamentRoundID = tpr.TournamentRoundID
   WHERE tr.TournamentID = nTournamentID AND tpr.TournamentRoundID = ANY (nRounds);
  DELETE FROM MatchAudit WHERE TournamentID = nTournamentID;
  INSERT INTO MatchAudit (MatchID, TournamentID, HolesPlayed, ResultAtTime, DateAudited)
  SELECT m.MatchID, nTournamentID, m.HolesPlayed,
         (SELECT h.ResultAtTime FROM MatchHole h WHERE h.MatchID = m.MatchID ORDER BY h.Hole DESC LIMIT 1), clock_timestamp()
    FROM Match m JOIN MatchGroupRounds r ON r.MatchGroupRoundID = m.MatchGroupRoundID
   WHERE r.TournamentRoundID = ANY (nRounds);
END $$
GO
UPDATE Version SET Version = 8.5
GO
