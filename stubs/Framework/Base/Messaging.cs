// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.Messaging: MessageForm (a modal message window, its texts
// from the registered message files), MessageItem, InfoBox, WaitWindow and the messaging enums.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Xml.Linq;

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
        YesNo,
        YesNoCancel
    }

    public enum MessagingIcon
    {
        None,
        Question,
        Exclamation,
        Information,
        Error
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

    /// <summary>Modal message window: the text, its icon and one button per answer.</summary>
    public class MessageForm : Form
    {
        private MessageForm(MessageItem item)
        {
            Text = item.Title ?? "";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterScreen;
            MinimizeBox = MaximizeBox = ShowInTaskbar = false;
            ClientSize = new Size(420, 150);
            Icon icon = item.MessageIcon == MessagingIcon.Question ? SystemIcons.Question
                : item.MessageIcon == MessagingIcon.Exclamation ? SystemIcons.Exclamation
                : item.MessageIcon == MessagingIcon.Error ? SystemIcons.Error
                : item.MessageIcon == MessagingIcon.Information ? SystemIcons.Information : null;
            if (icon != null)
                Controls.Add(new PictureBox { Image = icon.ToBitmap(), Location = new Point(12, 12), Size = new Size(32, 32) });
            Controls.Add(new Label { Text = item.Text ?? "", Location = new Point(56, 12), Size = new Size(352, 90) });
            DialogResult[] answers = item.MessageFunctionality == MessageFunction.YesNo ? new[] { DialogResult.Yes, DialogResult.No }
                : item.MessageFunctionality == MessageFunction.YesNoCancel ? new[] { DialogResult.Yes, DialogResult.No, DialogResult.Cancel }
                : new[] { DialogResult.OK };
            string[] captions = (item.ButtonCaptions ?? "").Split(';');
            for (int i = 0; i < answers.Length; i++)
            {
                Button button = new Button { DialogResult = answers[i], Size = new Size(80, 26), Location = new Point(328 - 86 * (answers.Length - 1 - i), 112) };
                button.Text = captions.Length == answers.Length && captions[i].Length > 0 ? captions[i] : answers[i].ToString();
                Controls.Add(button);
                if (i == 0) AcceptButton = button;
            }
        }

        public static MessageFunctionType ShowMessage(string message)
        {
            return ShowMessage(new MessageItem { Text = message });
        }

        /// <summary>Shows the message and answers the button chosen; closing the window answers Cancel.</summary>
        public static MessageFunctionType ShowMessage(MessageItem item)
        {
            using (MessageForm form = new MessageForm(item))
            {
                DialogResult result = form.ShowDialog();
                return result == DialogResult.Yes ? MessageFunctionType.Yes : result == DialogResult.No ? MessageFunctionType.No
                    : result == DialogResult.OK ? MessageFunctionType.OK : MessageFunctionType.Cancel;
            }
        }

        /// <summary>Shows the registered message with the given key, its {n} placeholders filled from args.</summary>
        public static MessageFunctionType ShowMessageByKey(string key, params object[] args)
        {
            XElement message = UI.Localization.FindMessage(key);
            if (message == null)
                return ShowMessage(new MessageItem { Text = "The message \"" + key + "\" is not registered.", Title = key, MessageIcon = MessagingIcon.Error });
            string text = args != null && args.Length > 0 ? string.Format(message.Value, args) : message.Value;
            return ShowMessage(new MessageItem
            {
                Text = text,
                Title = (string)message.Attribute("Title"),
                MessageFunctionality = (MessageFunction)Enum.Parse(typeof(MessageFunction), (string)message.Attribute("Function") ?? "OK"),
                MessageIcon = (MessagingIcon)Enum.Parse(typeof(MessagingIcon), (string)message.Attribute("Icon") ?? "None")
            });
        }
    }

    public class InfoBox
    {
        public static void ErrorBox(string title, string message, IWin32Window owner)
        {
            MessageBox.Show(owner, message, title, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
    }

    /// <summary>Modeless "please wait" popup: a title and a message that can change while it shows.</summary>
    public class WaitWindow : Component
    {
        private Form _window;
        private Label _title, _message;
        private string _messageText;

        public WaitWindow()
        {
            DisplayTitle = true;
        }

        public WaitWindow(IContainer container) : this()
        {
            container.Add(this);
        }

        public bool AutoSizeForm { get; set; }
        public bool DisplayTitle { get; set; }
        public Font MessageFont { get; set; }
        public Font TitleFont { get; set; }
        public bool ShowInScreen { get; set; }
        public ISynchronizeInvoke SynchronizingObject { get; set; }
        public string Title { get; set; }
        public MessagingCardinalPosition WaitWindowLocation { get; set; }

        public string Message
        {
            get { return _messageText; }
            set
            {
                _messageText = value;
                if (_window == null) return;
                _message.Text = value ?? "";
                _window.Refresh();
            }
        }

        public void ShowWaitWindow()
        {
            if (_window == null)
            {
                _window = new Form { FormBorderStyle = FormBorderStyle.FixedToolWindow, ShowInTaskbar = false, ControlBox = false, Size = new Size(360, 110) };
                _title = new Label { Dock = DockStyle.Top, Height = 26, Font = TitleFont ?? new Font(SystemFonts.DefaultFont, FontStyle.Bold) };
                _message = new Label { Dock = DockStyle.Fill, Font = MessageFont ?? SystemFonts.DefaultFont };
                _window.Controls.Add(_message);
                _window.Controls.Add(_title);
                Form owner = SynchronizingObject as Form;
                if (ShowInScreen || owner == null)
                    _window.StartPosition = FormStartPosition.CenterScreen;
                else
                {
                    _window.StartPosition = FormStartPosition.Manual;
                    _window.Location = new Point(owner.Left + (owner.Width - _window.Width) / 2,
                        WaitWindowLocation == MessagingCardinalPosition.South ? owner.Bottom - _window.Height : owner.Top + (owner.Height - _window.Height) / 2);
                }
            }
            _title.Visible = DisplayTitle;
            _title.Text = Title ?? "";
            _message.Text = Message ?? "";
            _window.Show();
            _window.Refresh();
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
            if (_window == null) return;
            _window.Close();
            _window.Dispose();
            _window = null;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) HideWaitWindow();
            base.Dispose(disposing);
        }
    }
}
