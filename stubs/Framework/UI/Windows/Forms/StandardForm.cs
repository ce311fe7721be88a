// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.UI.Windows.Forms.StandardForm, the form base that owns the
// business objects placed on it: it saves or undoes them, shows their broken rules through an
// ErrorProvider and remembers its size and position under a registry key. While it loads, its
// combo boxes fill their lists before the rows are shown, and its bound controls write nothing.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Reflection;
using VelmeNex.StrataFrame.Business;
using VelmeNex.StrataFrame.Data;
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.UI.Windows.Forms
{
    public class StandardForm : SWF.Form
    {
        private readonly SWF.ErrorProvider _errors = new SWF.ErrorProvider();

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

        /// <summary>Checks and saves the business objects of the form; a broken rule is shown next to its bound control.</summary>
        public SaveUndoResult Save()
        {
            _errors.Clear();
            _errors.BlinkStyle = ErrorProviderBlinkStyle;
            foreach (BusinessLayer bo in BusinessObjects)
            {
                SaveUndoResult result = bo.Save();
                if (result == SaveUndoResult.Success) continue;
                foreach (IBusinessBound c in BoundControls(Controls))
                    foreach (KeyValuePair<string, string> rule in bo.BrokenRules)
                        if (c.Binding.BusinessObject == bo && c.Binding.Field == rule.Key)
                        {
                            _errors.SetIconAlignment(c.Binding.Control, ErrorProviderIconAlignment);
                            _errors.SetError(c.Binding.Control, rule.Value);
                        }
                return result;
            }
            return SaveUndoResult.Success;
        }

        /// <summary>Reverts the unsaved edits of the business objects of the form.</summary>
        public SaveUndoResult Undo()
        {
            _errors.Clear();
            foreach (BusinessLayer bo in BusinessObjects) bo.Undo();
            return SaveUndoResult.Success;
        }

        /// <summary>Raised first when the form loads, so the combo boxes fill their lists before the rows are shown.</summary>
        internal event EventHandler ListsLoading;

        /// <summary>Whether the form is being created and loaded; its bound controls then write nothing into the business objects.</summary>
        internal bool Loading { get; private set; }

        /// <summary>Creating the form fills the lists bound to data sources, then loads it; both count as loading.</summary>
        protected override void OnCreateControl()
        {
            WhileLoading(() => base.OnCreateControl());
        }

        /// <summary>The combo boxes fill their lists, then the business objects raise ParentFormLoading, then the form's Load handlers run.</summary>
        protected override void OnLoad(EventArgs e)
        {
            WhileLoading(() =>
            {
                ListsLoading?.Invoke(this, e);
                foreach (BusinessLayer bo in BusinessObjects) bo.RaiseParentFormLoading();
                base.OnLoad(e);
            });
        }

        private void WhileLoading(Action action)
        {
            bool was = Loading;
            Loading = true;
            try { action(); }
            finally { Loading = was; }
        }

        /// <summary>The business objects placed on this form (held in its fields, with the form as ParentContainer).</summary>
        private List<BusinessLayer> BusinessObjects
        {
            get
            {
                var list = new List<BusinessLayer>();
                for (Type t = GetType(); t != typeof(StandardForm); t = t.BaseType)
                    foreach (FieldInfo f in t.GetFields(BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.DeclaredOnly))
                    {
                        var bo = typeof(BusinessLayer).IsAssignableFrom(f.FieldType) ? (BusinessLayer)f.GetValue(this) : null;
                        if (bo != null && bo.ParentContainer == this && !list.Contains(bo)) list.Add(bo);
                    }
                return list;
            }
        }

        private static IEnumerable<IBusinessBound> BoundControls(SWF.Control.ControlCollection controls)
        {
            foreach (SWF.Control c in controls)
            {
                if (c is IBusinessBound) yield return (IBusinessBound)c;
                foreach (IBusinessBound inner in BoundControls(c.Controls)) yield return inner;
            }
        }
    }
}
