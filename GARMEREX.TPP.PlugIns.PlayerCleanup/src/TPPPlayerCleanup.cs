/*
 * Adds a "Player Cleanup" entry, preceded by a separator, to the host's other-plugins menu, and on
 * click runs the PlayerCleanup stored procedure once the user confirms. Initialize must run before
 * Show or Close, since both rely on the host and menu root it stores; Close then removes both
 * entries and drops the host.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Windows.Forms;
using GARMEREX.TPP.Infrastructure.PlugIn;
using GARMEREX.TPP.Infrastructure;

namespace GARMEREX.TPP.PlugIns.PlayerCleanup
{
    public class TPPPlayerCleanup : ITPPPlugIn
    {
        #region "ITPPPlugIn Implementation"

        private ITPPHost m_objHost;

        private MenuItem m_objMenuRoot = null;
        private MenuItem m_objMenuSep = null;
        private MenuItem m_objMenuItem = null;

        public TPPPlayerCleanup() : base()
        {
        }
        public bool Close()
        {
            m_objMenuRoot.MenuItems.Remove(m_objMenuItem);
            m_objMenuItem = null;
            if (m_objMenuSep != null)
            {
                m_objMenuRoot.MenuItems.Remove(m_objMenuSep);
                m_objMenuSep = null;
            }

            m_objHost = null;
            return true;
        }
        public void Initialize(ITPPHost objHost)
        {
            m_objHost = objHost;
            m_objMenuRoot = m_objHost.FindMenu(TPPHostMenu.OtherPlugins);
            // The separator is kept so Close can remove it along with the item.
            m_objMenuSep = m_objMenuRoot.MenuItems.Add("-");
            m_objMenuItem = m_objMenuRoot.MenuItems.Add("Player Cleanup", new EventHandler(this.MenuItem_Click));
        }
        public string Name
        {
            get { return "Master Player Cleanup"; }
        }
        public DialogResult Show()
        {
            //** Return the Dialog result
            DialogResult objResult = new DialogResult();

            // Choosing No skips the database call entirely.
            if (MessageBox.Show("This will remove all players from the Master Player Database that are not participating in at least one tournament.  Do you wish to continue?", m_objHost.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                SqlCommand myCmd = new SqlCommand("PlayerCleanup");
                myCmd.Parameters.Add("@bDeletedOnly", SqlDbType.Bit);
                // The stored procedure's bit parameter is sent as false.
                myCmd.Parameters["@bDeletedOnly"].Value = false;
                TPPDatabase.ExecuteStoredProc(ref myCmd);
                myCmd = null;

                // This message appears only after ExecuteStoredProc returns.
                MessageBox.Show("All Players in the the Master Player Database that were not participating in a tournament have been removed.", m_objHost.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information);
            }

            // objResult is never reassigned, so this returns DialogResult.None whether the user
            // answers Yes or No.
            return objResult;
        }

        #endregion

        #region "Form & Handlers"

        /// <summary>
        /// Wired to the menu item in Initialize.
        /// </summary>
        private void MenuItem_Click(object sender, EventArgs e)
        {
            Show();
        }

        #endregion

        /// <summary>
        /// Empty, because this plug-in keeps no per-tournament state.
        /// </summary>
        public void TournamentChange()
        {
        }
    }
}
