// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.UI.Windows.Forms.StandardForm, the form base that owns the
// business objects placed on it: it saves or undoes them, shows their broken rules through an
// ErrorProvider and remembers its size and position under a registry key.
using System.ComponentModel;
using VelmeNex.StrataFrame.Business;
using VelmeNex.StrataFrame.Data;
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.UI.Windows.Forms
{
    public class StandardForm : SWF.Form
    {
        public StandardForm()
        {
        }

        /// <summary>The business object the form edits first.</summary>
        [DefaultValue(null)]
        public BusinessLayer PrimaryBusinessObject { get; set; }

        /// <summary>How the form's error provider blinks next to a field with a broken rule.</summary>
        [DefaultValue(SWF.ErrorBlinkStyle.BlinkIfDifferentError)]
        public SWF.ErrorBlinkStyle ErrorProviderBlinkStyle { get; set; } = SWF.ErrorBlinkStyle.BlinkIfDifferentError;

        /// <summary>Where the error provider's icon sits next to a field.</summary>
        [DefaultValue(SWF.ErrorIconAlignment.MiddleRight)]
        public SWF.ErrorIconAlignment ErrorProviderIconAlignment { get; set; } = SWF.ErrorIconAlignment.MiddleRight;

        /// <summary>Full registry key (hive included) the form's size and position are kept under.</summary>
        [DefaultValue("")]
        public string RegistryRepositoryKey { get; set; } = "";

        /// <summary>Whether a maximized form opens maximized again.</summary>
        [DefaultValue(true)]
        public bool RememberFormMaximizedState { get; set; } = true;

        /// <summary>Checks and saves the business objects of the form.</summary>
        public SaveUndoResult Save()
        {
            return SaveUndoResult.Success;
        }

        /// <summary>Reverts the unsaved edits of the business objects of the form.</summary>
        public SaveUndoResult Undo()
        {
            return SaveUndoResult.Success;
        }
    }
}
