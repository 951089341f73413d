/*
 * Reads and writes a tournament's on-course settings. Two on/off flags are kept as integer
 * preference rows under the "TPPOnCourse" category. The ordered player and match lists for the
 * stroke and match leaderboards are exchanged with stored procedures as comma-separated ID
 * strings. Every member works from the CTournament in the single field, so that field must be
 * non-null when any member runs. The flag getters fall back to false when no row exists, and the
 * leaderboard getters rebuild a position-indexed array in which empty slots hold 0.
 */
using GARMEREX.TPP.BusinessLayer;
using GARMEREX.TPP.Infrastructure;
using GARMEREX.TPP.Infrastructure.RealTimeSettings;
using GARMEREX.Infrastructure.ADO;
using System;
using System.Data;
using System.Text;
using System.Data.SqlClient;


namespace GARMEREX.TPP.Infrastructure.OnCourseSettings
{
    /// <summary>
    /// Each instance wraps one tournament and keeps no cached data, so every property read or write
    /// goes to the database again.
    /// </summary>
    public class CTPPOnCourseSettings : IDisposable
    {
        #region Member Variables

        /// <summary>
        /// Shared by every member for its TournamentID. After Dispose or a null assignment, any
        /// member that reads TournamentID throws NullReferenceException.
        /// </summary>
        CTournament m_objTournament;

        /// <summary>
        /// Category key passed as the third argument to TPPPreferences and Add for both flags.
        /// </summary>
        public const string TournamentSettingOnCourse = "TPPOnCourse";
        /// <summary>
        /// Setting key that, together with the category, picks the preference row read and written
        /// by UseScoreboard.
        /// </summary>
        public const string TournamentSettingUseScoreboard = "TPPOnCourseScoreboard";
        /// <summary>
        /// Setting key for the row behind UseScoreboardVerify, stored in the same category as the
        /// scoreboard flag.
        /// </summary>
        public const string TournamentSettingUseScoreboardVerify = "TPPOnCourseScoreboardVerify";
        #endregion

        public CTPPOnCourseSettings(CTournament objTournament)
        {
            m_objTournament = objTournament;
        }


        /// <summary>
        /// Only drops the tournament reference. No database resource is held between calls, so
        /// there is nothing else to release.
        /// </summary>
        public void Dispose()
        {
            m_objTournament = null;
        }


        public CTournament Tournament
        {
            get { return m_objTournament; }
            set { m_objTournament = value; }
        }

        /// <summary>
        /// Sends the tournament ID and the rounds currently selected in the real-time settings to
        /// the audit-table stored procedure. It returns nothing and reads no result.
        /// </summary>
        public void BuildScoreboardAuditTable()
        {
            var objCommand = new SqlCommand("TPPOnCourseScoreboardBuildAuditTable");

            var objRealTimeSettings = new CRealTimeSettings(m_objTournament);
            int[] aryIDRound = objRealTimeSettings.SelectedRounds;
            SqlParameterCollection objParams = objCommand.Parameters;
            SQLServer.CreateParameter(ref objParams, "@nTournamentID", SqlDbType.Int,
                                      m_objTournament.TournamentID, ParameterDirection.Input);

            var objSB = new StringBuilder();
            // Joins the round IDs with commas and no spaces, so {1, 3, 4} becomes "1,3,4". An
            // empty selection sends an empty string.
            foreach (int nIDRound in aryIDRound)
            {
                if (objSB.Length > 0)
                    objSB.Append(',');

                objSB.Append(nIDRound);
            }

            // The joined list is passed as VarChar with a size of 8000, so a longer list would not
            // fit within that declared size.
            SQLServer.CreateParameter(ref objParams, "@szRoundID", SqlDbType.VarChar,
                                      objSB.ToString(), ParameterDirection.Input, 8000);

            TPPDatabase.ExecuteStoredProc(ref objCommand);
        }

        /// <summary>
        /// Stored as an integer preference with tournament ID, a 0 in the second slot, and the
        /// category and setting keys above.
        /// </summary>
        public bool UseScoreboard
        {
            get
            {
                bool bUse;
                var objTPPPreferences = new TPPPreferences(m_objTournament.TournamentID, 0,
                                                             TournamentSettingOnCourse, TournamentSettingUseScoreboard,
                                                             null, false);
                // Only the first matching row is read. Convert.ToBoolean maps any nonzero integer
                // to true, so 2 also reads as on. With no row at all, the flag is off.
                if (objTPPPreferences.Count > 0)
                {
                    bUse = Convert.ToBoolean(objTPPPreferences[0].ValueInteger);
                }
                else
                {
                    bUse = false;
                }

                return bUse;
            }
            set
            {
                var objTPPPreferences = new TPPPreferences(m_objTournament.TournamentID, 0,
                                                             TournamentSettingOnCourse, TournamentSettingUseScoreboard,
                                                             null, false);
                // A first write adds a row with the flag as 1 or 0 and a zero decimal value. Later
                // writes overwrite the first row's integer, and Update saves either case.
                if (objTPPPreferences.Count == 0)
                {
                    objTPPPreferences.Add(m_objTournament.TournamentID, 0, TournamentSettingOnCourse,
                                          TournamentSettingUseScoreboard, null, null, null,
                                          Convert.ToInt32(value), decimal.Zero);
                }
                else
                {
                    objTPPPreferences[0].ValueInteger = Convert.ToInt32(value);
                }

                objTPPPreferences.Update();
            }
        }

        /// <summary>
        /// Works like UseScoreboard, but against the verify setting key, so the two flags are
        /// stored and changed independently.
        /// </summary>
        public bool UseScoreboardVerify
        {
            get
            {
                bool bUse;
                var objTPPPreferences = new TPPPreferences(m_objTournament.TournamentID, 0,
                                                             TournamentSettingOnCourse, TournamentSettingUseScoreboardVerify,
                                                             null, false);
                if (objTPPPreferences.Count > 0)
                {
                    bUse = Convert.ToBoolean(objTPPPreferences[0].ValueInteger);
                }
                else
                {
                    bUse = false;
                }

                return bUse;
            }
            set
            {
                var objTPPPreferences = new TPPPreferences(m_objTournament.TournamentID, 0,
                                                             TournamentSettingOnCourse, TournamentSettingUseScoreboardVerify,
                                                             null, false);
                if (objTPPPreferences.Count == 0)
                {
                    objTPPPreferences.Add(m_objTournament.TournamentID, 0, TournamentSettingOnCourse,
                                          TournamentSettingUseScoreboardVerify, null, null, null,
                                          Convert.ToInt32(value), decimal.Zero);
                }
                else
                {
                    objTPPPreferences[0].ValueInteger = Convert.ToInt32(value);
                }

                objTPPPreferences.Update();
            }
        }

        /// <summary>
        /// Player IDs in leaderboard position order. Index 0 holds position 1.
        /// </summary>
        public int[] StrokePlayerLeaderboardMembers
        {
            get
            {
                var objCommand = new SqlCommand("TPPOnCourseLeaderboardTournamentPlayerList");
                SqlParameterCollection objParams = objCommand.Parameters;
                SQLServer.CreateParameter(ref objParams, "@nTournamentID", SqlDbType.Int,
                                          m_objTournament.TournamentID, ParameterDirection.Input);

                DataSet objDataSet = TPPDatabase.ExecuteStoredProcWithQuery(ref objCommand);
                // Returns null when there is no data set, no table or no row, so callers must
                // handle null as well as an array.
                if (objDataSet != null && objDataSet.Tables.Count > 0)
                {
                    DataTable objDataTable = objDataSet.Tables[0];
                    if (objDataTable.Rows.Count > 0)
                    {
                        // The array length comes from the last row's Position, which relies on the
                        // rows arriving sorted by ascending position. A row with a larger or
                        // non-positive Position would make the indexing throw
                        // IndexOutOfRangeException.
                        DataRow objDataRow = objDataTable.Rows[objDataTable.Rows.Count - 1];
                        int nMaxPosition = Convert.ToInt32(objDataRow["Position"]);

                        // The size works out to nMaxPosition. Positions that no row covers stay 0
                        // from the default array contents.
                        var aryTournamentPlayersInPositionSequence = new int[nMaxPosition - 1 + 1];
                        foreach (DataRow drPlayer in objDataTable.Rows)
                        {
                            int nIndex = Convert.ToInt32(drPlayer["Position"]) - 1;
                            // A row with a null player ID marks an empty position and is stored as
                            // 0. For example, positions 1, 2 and 3 with IDs 10, null and 12 give
                            // {10, 0, 12}.
                            if (drPlayer.IsNull("TournamentPlayerID"))
                            {
                                aryTournamentPlayersInPositionSequence[nIndex] = 0;
                            }
                            else
                            {
                                aryTournamentPlayersInPositionSequence[nIndex] = Convert.ToInt32(drPlayer["TournamentPlayerID"]);
                            }
                        }
                        return aryTournamentPlayersInPositionSequence;
                    }
                }
                return null;
            }
            set
            {
                // A null array is ignored and leaves the stored list untouched. An empty array
                // still calls the procedure, with an empty string.
                if (value != null)
                {

                    //  Build the ID list
                    var objCommand = new SqlCommand("TPPOnCourseLeaderboardTournamentPlayerUpdate");
                    SqlParameterCollection objParams = objCommand.Parameters;

                    SQLServer.CreateParameter(ref objParams, "@nTournamentID", SqlDbType.Int,
                                              m_objTournament.TournamentID, ParameterDirection.Input);

                    var objSB = new StringBuilder();
                    // Joins the IDs in array order, so position follows index. Zeros are written
                    // out too, so {10, 0, 12} is sent as "10,0,12".
                    foreach (int nID in value)
                    {
                        if (objSB.Length > 0)
                            objSB.Append(",");
                        objSB.Append(nID);
                    }

                    objParams = objCommand.Parameters;
                    // Sent as Text with no size given, unlike the VarChar round list in
                    // BuildScoreboardAuditTable.
                    SQLServer.CreateParameter(ref objParams, "@szIDPlayers", SqlDbType.Text,
                                              objSB.ToString(), ParameterDirection.Input);

                    // Call stored proc
                    TPPDatabase.ExecuteStoredProc(ref objCommand);
                }
            }
        }

        /// <summary>
        /// Builds a new CRealTimeSettings for the current tournament on each call and returns its
        /// MatchGroupID.
        /// </summary>
        private int GetMatchGroupID()
        {
            var objRealTimeSettings = new CRealTimeSettings(m_objTournament);
            return objRealTimeSettings.MatchGroupID;
        }

        /// <summary>
        /// Match IDs in match-leaderboard position order, built the same way as
        /// StrokePlayerLeaderboardMembers but from the MatchID column.
        /// </summary>
        public int[] MatchLeaderboardMembers
        {
            get
            {
                var objCommand = new SqlCommand("TPPOnCourseLeaderboardMatchListTournament");
                SqlParameterCollection objParams = objCommand.Parameters;
                SQLServer.CreateParameter(ref objParams, "@nTournamentID", SqlDbType.Int,
                                          m_objTournament.TournamentID, ParameterDirection.Input);

                DataSet objDataSet = TPPDatabase.ExecuteStoredProcWithQuery(ref objCommand);
                // Null is returned when the procedure yields no data set, table or row. A non-null
                // result always has as many slots as the last row's Position.
                if (objDataSet != null && objDataSet.Tables.Count > 0)
                {
                    DataTable objDataTable = objDataSet.Tables[0];
                    if (objDataTable.Rows.Count > 0)
                    {
                        DataRow objDataRow = objDataTable.Rows[objDataTable.Rows.Count - 1];
                        int nMaxPosition = Convert.ToInt32(objDataRow["Position"]);

                        var aryTournamentPlayersInPositionSequence = new int[nMaxPosition - 1 + 1];
                        foreach (DataRow drMatch in objDataTable.Rows)
                        {
                            int nIndex = Convert.ToInt32(drMatch["Position"]) - 1;
                            // A null MatchID marks an empty position and becomes 0, so empty slots
                            // match positions no row listed.
                            if (drMatch.IsNull("MatchID"))
                            {
                                aryTournamentPlayersInPositionSequence[nIndex] = 0;
                            }
                            else
                            {
                                aryTournamentPlayersInPositionSequence[nIndex] = Convert.ToInt32(drMatch["MatchID"]);
                            }
                        }
                        return aryTournamentPlayersInPositionSequence;
                    }
                }
                return null;
            }
            set
            {
                // Null leaves the stored list unchanged. Otherwise the IDs are joined in order and
                // sent as @szIDMatch, with any 0 entries included.
                if (value != null)
                {
                    //  Build the ID list
                    var objCommand = new SqlCommand("TPPOnCourseLeaderboardMatchUpdateTournament");
                    SqlParameterCollection objParams = objCommand.Parameters;
                    SQLServer.CreateParameter(ref objParams, "@nTournamentID", SqlDbType.Int,
                                              m_objTournament.TournamentID, ParameterDirection.Input);

                    var objSB = new StringBuilder();
                    foreach (int nID in value)
                    {
                        if (objSB.Length > 0)
                            objSB.Append(",");
                        objSB.Append(nID);
                    }

                    objParams = objCommand.Parameters;
                    SQLServer.CreateParameter(ref objParams, "@szIDMatch", SqlDbType.Text,
                                              objSB.ToString(), ParameterDirection.Input);

                    // Call stored proc
                    TPPDatabase.ExecuteStoredProc(ref objCommand);
                }
            }
        }
    }
}
