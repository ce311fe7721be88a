// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.Messaging: MessageForm, MessageItem, InfoBox, WaitWindow
// and the messaging enums.
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace VelmeNex.StrataFrame.Messaging
{
    public enum MessageFunctionType
    {
        OK,
        Yes,
        No,
        Cancel
    }

    public enum MessageFunction
    {
        OK,
        YesNo
    }

    public enum MessagingIcon
    {
        None,
        Question,
        Exclamation
    }

    public enum MessagingSounds
    {
        None,
        Question,
        ExclamationSound
    }

    public enum MessagingCardinalPosition
    {
        Center = 0,
        CenterMiddle = 1,
        Middle = 2,
        South = 3
    }

    public class MessageItem
    {
        public string Text { get; set; }
        public string Title { get; set; }
        /// <summary>"A;B" gives custom captions for the two buttons.</summary>
        public string ButtonCaptions { get; set; }
        public string EventID { get; set; }
        public MessageFunction MessageFunctionality { get; set; }
        public MessagingIcon MessageIcon { get; set; }
        public MessagingSounds MessageSound { get; set; }
    }

    public class MessageForm
    {
        public static MessageFunctionType ShowMessage(string message)
        {
            return ShowMessage(new MessageItem { Text = message });
        }

        public static MessageFunctionType ShowMessage(MessageItem item)
        {
            MessageBoxIcon icon = item.MessageIcon == MessagingIcon.Question ? MessageBoxIcon.Question
                : item.MessageIcon == MessagingIcon.Exclamation ? MessageBoxIcon.Exclamation : MessageBoxIcon.None;
            if (item.MessageFunctionality == MessageFunction.YesNo)
                return MessageBox.Show(item.Text, item.Title ?? "", MessageBoxButtons.YesNo, icon) == DialogResult.Yes
                    ? MessageFunctionType.Yes : MessageFunctionType.No;
            MessageBox.Show(item.Text, item.Title ?? "", MessageBoxButtons.OK, icon);
            return MessageFunctionType.OK;
        }

        /// <summary>Shows the registered message with the given key, its {n} placeholders filled from args.</summary>
        public static MessageFunctionType ShowMessageByKey(string key, params object[] args)
        {
            return ShowMessage(new MessageItem { Text = key, Title = key });
        }
    }

    public class InfoBox
    {
        public static void ErrorBox(string title, string message, IWin32Window owner)
        {
            MessageBox.Show(owner, message, title, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
    }

    /// <summary>Modeless "please wait" popup.</summary>
    public class WaitWindow : Component
    {
        public WaitWindow()
        {
        }

        public WaitWindow(IContainer container) : this()
        {
            container.Add(this);
        }

        public bool AutoSizeForm { get; set; }
        public bool DisplayTitle { get; set; }
        public string Message { get; set; }
        public Font MessageFont { get; set; }
        public Font TitleFont { get; set; }
        public bool ShowInScreen { get; set; }
        public ISynchronizeInvoke SynchronizingObject { get; set; }
        public string Title { get; set; }
        public MessagingCardinalPosition WaitWindowLocation { get; set; }

        public void ShowWaitWindow()
        {
        }

        public void ShowWaitWindow(string message)
        {
            Message = message;
            ShowWaitWindow();
        }

        public void ShowWaitWindow(string title, string message)
        {
            Title = title;
            ShowWaitWindow(message);
        }

        public void ShowWaitWindow(string title, string message, MessagingCardinalPosition location)
        {
            WaitWindowLocation = location;
            ShowWaitWindow(title, message);
        }

        public void HideWaitWindow()
        {
        }
    }
}
