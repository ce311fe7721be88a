/*
 * Base class for the top-level menu items. Each subclass supplies a command ID, a menu group GUID
 * and three handlers. CreateCommand wraps them in an OleMenuCommand keyed by that ID and GUID. The
 * command's invoke, change and before-query events reach the private callbacks, which forward them
 * to the abstract handlers.
 */
using System;
using Microsoft.VisualStudio.Shell;
using System.ComponentModel.Design;

namespace VelmeNex.StrataFrame.Package.Menus.TopLevelMenu
{
    internal abstract class VSMenuItem
    {
        #region " Call backs "
        /// <summary>
        /// Any sender that is not an OleMenuCommand is ignored, so the handlers below receive only
        /// non-null commands.
        /// </summary>
        private void ChangedCallback(object sender, EventArgs e)
        {
            OleMenuCommand command = sender as OleMenuCommand;
            if (command != null)
                this.OnMenuChanged(command);
        }

        private void InvokeCallback(object sender, EventArgs e)
        {
            OleMenuCommand command = sender as OleMenuCommand;
            if (command != null)
                this.OnMenuInvoked(command);
        }

        private void QueryCallback(object sender, EventArgs e)
        {
            OleMenuCommand command = sender as OleMenuCommand;
            if (command != null)
                this.OnMenuQuery(command);
        }
        #endregion
        #region " Functions "
        protected abstract void OnMenuChanged(OleMenuCommand command);
        protected abstract void OnMenuInvoked(OleMenuCommand command);
        /// <summary>
        /// Runs before the menu shows. Subclasses set command.Enabled here, and an empty override
        /// leaves the state unchanged.
        /// </summary>
        protected abstract void OnMenuQuery(OleMenuCommand command);

        /// <summary>
        /// Reads CommandID and MenuGroup at call time and builds a new command on each call, bound
        /// to this instance's callbacks.
        /// </summary>
        public OleMenuCommand CreateCommand()
        {
            return new OleMenuCommand(this.InvokeCallback, this.ChangedCallback, this.QueryCallback, new CommandID(this.MenuGroup, this.CommandID));
        }
        #endregion
        #region " Properties "
        /// <summary>
        /// Identifies the command only together with MenuGroup, because both go into the same
        /// CommandID.
        /// </summary>
        public abstract int CommandID { get; }
        public abstract Guid MenuGroup { get; }
        #endregion
    }
}
