// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.UI.Windows.Forms.CheckedTreeView, a tree view whose nodes
// have check boxes: a node's state image is its box (StateImageIndex 0 unchecked, 1 checked), and
// clicking the box or pressing Space on the selected node flips it.
using System.Drawing;
using System.Windows.Forms.VisualStyles;
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.UI.Windows.Forms
{
    public class CheckedTreeView : SWF.TreeView
    {
        public CheckedTreeView()
        {
            StateImageList = new SWF.ImageList { ImageSize = new Size(16, 16) };
            foreach (CheckBoxState state in new[] { CheckBoxState.UncheckedNormal, CheckBoxState.CheckedNormal })
            {
                Bitmap box = new Bitmap(16, 16);
                using (Graphics g = Graphics.FromImage(box)) SWF.CheckBoxRenderer.DrawCheckBox(g, new Point(2, 2), state);
                StateImageList.Images.Add(box);
            }
        }

        protected override void OnNodeMouseClick(SWF.TreeNodeMouseClickEventArgs e)
        {
            if (e.Button == SWF.MouseButtons.Left && e.X < e.Node.Bounds.Left) Flip(e.Node);
            base.OnNodeMouseClick(e);
        }

        protected override void OnKeyDown(SWF.KeyEventArgs e)
        {
            if (e.KeyCode == SWF.Keys.Space && SelectedNode != null) Flip(SelectedNode);
            base.OnKeyDown(e);
        }

        private static void Flip(SWF.TreeNode node)
        {
            node.StateImageIndex = node.StateImageIndex == 1 ? 0 : 1;
        }
    }
}
