// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.UI.Windows.Forms.SyntaxEditor, a code editor colouring the
// syntax of the chosen language whose Text is bound to a String field of a business object, for
// its line-number gutter SyntaxEditorLineNumbers, and for the SyntaxEditorLanguage choice.
using System.ComponentModel;
using System.Drawing;
using VelmeNex.StrataFrame.Business;
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.UI.Windows.Forms
{
    /// <summary>The language a SyntaxEditor colours.</summary>
    public enum SyntaxEditorLanguage
    {
        CSharp,
        VisualBasic
    }

    public class SyntaxEditor : SWF.RichTextBox, IBusinessBound
    {
        private readonly FieldBinding Binding;

        public SyntaxEditor()
        {
            Binding = new FieldBinding(this, () => Text, v => Text = v == null ? "" : v.ToString());
            TextChanged += (s, e) => Binding.ControlChanged();
        }

        /// <summary>The language whose syntax is coloured.</summary>
        [DefaultValue(SyntaxEditorLanguage.CSharp)]
        public SyntaxEditorLanguage SyntaxLanguage { get; set; } = SyntaxEditorLanguage.CSharp;

        /// <summary>The business object whose current row the editor shows.</summary>
        [DefaultValue(null)]
        public BusinessLayer BusinessObject
        {
            get { return Binding.BusinessObject; }
            set { Binding.BusinessObject = value; }
        }

        /// <summary>The name of the business object's property the text is bound to.</summary>
        [DefaultValue("")]
        public string BindingField
        {
            get { return Binding.Field; }
            set { Binding.Field = value; }
        }

        FieldBinding IBusinessBound.Binding { get { return Binding; } }

        /// <summary>Whether the BusinessObject has been looked at by the designer.</summary>
        [DefaultValue(false)]
        public bool BusinessObjectEvaluated { get; set; }
    }

    /// <summary>A gutter showing the line numbers of a SyntaxEditor.</summary>
    public class SyntaxEditorLineNumbers : SWF.Control
    {
        /// <summary>The editor whose lines are numbered.</summary>
        [DefaultValue(null)]
        public SyntaxEditor Editor { get; set; }

        /// <summary>The font the numbers are drawn in.</summary>
        public Font NumbersFont { get; set; }
    }
}
