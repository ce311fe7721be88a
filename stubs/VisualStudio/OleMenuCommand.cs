// Stand-in for the Visual Studio SDK's OleMenuCommandService and OleMenuCommand: a command table
// keyed by CommandID, whose commands run their query, invoke and change callbacks. The service
// also lists its commands, as the IDE's menus do.
using System;
using System.Collections.Generic;
using System.ComponentModel.Design;

namespace Microsoft.VisualStudio.Shell
{
    public class OleMenuCommandService : MenuCommandService
    {
        private readonly List<MenuCommand> _commands = new List<MenuCommand>();

        public OleMenuCommandService(IServiceProvider serviceProvider) : base(serviceProvider)
        {
        }

        public override void AddCommand(MenuCommand command)
        {
            base.AddCommand(command);
            _commands.Add(command);
        }

        /// <summary>The registered commands, in the order they were added.</summary>
        public IEnumerable<MenuCommand> Commands { get { return _commands; } }
    }

    public class OleMenuCommand : MenuCommand
    {
        private readonly EventHandler _beforeQueryStatus;

        public OleMenuCommand(EventHandler invokeHandler, EventHandler changeHandler, EventHandler beforeQueryStatus, CommandID id)
            : base(invokeHandler, id)
        {
            _beforeQueryStatus = beforeQueryStatus;
            if (changeHandler != null)
                CommandChanged += changeHandler;
        }

        /// <summary>Asks the owner of the command for its state, as the IDE does before showing a menu.</summary>
        public void QueryStatus()
        {
            if (_beforeQueryStatus != null)
                _beforeQueryStatus(this, EventArgs.Empty);
        }
    }
}
