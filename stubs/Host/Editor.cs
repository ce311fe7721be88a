// Part of the stand-in for the Visual Studio IDE: the code editor. An open document's
// TextDocument, its TextSelection, TextPoints, VirtualPoints and EditPoints, the document's
// window and project item, and adding a file to a project. Edits change the document's text
// buffer (points after an edit move with the text); the host saves changed buffers when a
// command ends. Offsets count the buffer's characters (CR and LF each count one), from 1.
// SmartFormat indents Visual Basic lines by their blocks, four spaces a level.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Xml.Linq;
using EnvDTE;

namespace VelmeNex.StrataFrame.Host
{
    public partial class Ide
    {
        /// <summary>Opens a file (relative to the solution folder) as the active document; from and to select "line[,column]" (from 1).</summary>
        public Doc Open(string file, string from, string to)
        {
            string path = System.IO.Path.GetFullPath(System.IO.Path.Combine(Solution.IsOpen ? System.IO.Path.GetDirectoryName(Solution.FullName) : "", file));
            Doc doc = OpenDocument(path);
            if (from != null)
            {
                doc.Editor.Selection.MoveToAbsoluteOffset(doc.Editor.Offset(from) + 1, false);
                doc.Editor.Selection.MoveToAbsoluteOffset(doc.Editor.Offset(to) + 1, true);
            }
            return ActiveDocument = doc;
        }

        public static bool IsPosition(string text)
        {
            return Regex.IsMatch(text, @"^\d+(,\d+)?$");
        }

        internal Doc OpenDocument(string path)
        {
            Doc doc = Documents.FirstOrDefault(d => d.FullName == path);
            if (doc == null) Documents.Add(doc = new Doc(path) { Ide = this });
            return doc;
        }

        /// <summary>Writes the changed documents back to their files.</summary>
        public void SaveDocuments()
        {
            foreach (Doc doc in Documents.Where(d => !d.Saved)) doc.Save(null);
        }

        internal IEnumerable<Item> AllItems(Items items)
        {
            foreach (Item item in items.All)
            {
                yield return item;
                foreach (Item inner in AllItems(item.ProjectItems)) yield return inner;
            }
        }
    }

    public partial class Doc
    {
        private TextDoc _editor;
        internal Ide Ide { get; set; }
        internal TextDoc Editor { get { return _editor ?? (_editor = new TextDoc(this)); } }

        public object Object(string modelKind) { return Editor; }

        public Item ProjectItem
        {
            get
            {
                if (Ide == null) return null;
                return Ide.Solution.Projects.Cast<object>().SelectMany(p => Ide.AllItems(((Proj)Forward.Unwrap(p)).ProjectItems))
                    .FirstOrDefault(i => string.Equals(System.IO.Path.GetFullPath(i.Path), FullName, StringComparison.OrdinalIgnoreCase));
            }
        }
    }

    public partial class Items
    {
        internal IEnumerable<Item> All { get { return _items; } }

        public Proj ContainingProject { get { return Parent as Proj ?? ((Item)Parent).ContainingProject; } }

        /// <summary>Adds an existing file to the project: to its items and, unless the project includes its files itself (Sdk), to its file.</summary>
        public Item AddFromFile(string fileName)
        {
            Proj project = ContainingProject;
            string path = System.IO.Path.GetFullPath(fileName);
            Item item = Ensure(System.IO.Path.GetFileName(path), path);
            XDocument file = XDocument.Load(project.FullName);
            if (file.Root.Attribute("Sdk") == null)
            {
                XNamespace ns = file.Root.Name.Namespace;
                string include = path.Substring(System.IO.Path.GetDirectoryName(project.FullName).Length + 1).Replace('/', '\\');
                file.Root.Add(new XElement(ns + "ItemGroup", new XElement(ns + (Regex.IsMatch(path, @"\.(vb|cs)$") ? "Compile" : "None"), new XAttribute("Include", include))));
                file.Save(project.FullName);
            }
            return item;
        }
    }

    public partial class Item
    {
        public Proj ContainingProject { get { return Collection.ContainingProject; } }

        public Doc Document { get { return ContainingProject.DTE.Documents.FirstOrDefault(d => d.FullName == System.IO.Path.GetFullPath(Path)); } }

        public bool get_IsOpen(string viewKind) { return Document != null; }

        public Win Open(string viewKind)
        {
            return new Win(ContainingProject.DTE.OpenDocument(System.IO.Path.GetFullPath(Path)));
        }

        /// <summary>Writes the item's open document to its file ("" keeps the name).</summary>
        public void Save(string fileName)
        {
            if (Document != null) Document.Save(fileName);
        }
    }

    /// <summary>A document's window.</summary>
    [Face(typeof(EnvDTE80.Window2))]
    public class Win
    {
        public Win(Doc doc) { Document = doc; }
        public Doc Document { get; private set; }

        public void Close(vsSaveChanges saveChanges)
        {
            if (saveChanges == vsSaveChanges.vsSaveChangesYes && !Document.Saved) Document.Save(null);
            Document.Ide.Documents.Remove(Document);
            if (Document.Ide.ActiveDocument == Document) Document.Ide.ActiveDocument = null;
        }
    }

    /// <summary>The text of a document, with its selection; every edit goes through Replace.</summary>
    [Face(typeof(TextDocument))]
    public class TextDoc
    {
        private readonly List<WeakReference<Pt>> _points = new List<WeakReference<Pt>>();

        public TextDoc(Doc doc)
        {
            Parent = doc;
            Selection = new Sel(this);
        }

        public Doc Parent { get; private set; }
        public Sel Selection { get; private set; }
        public string Text { get { return Parent.Text; } }
        public TPt StartPoint { get { return new TPt(this, 0); } }
        public TPt EndPoint { get { return new TPt(this, Text.Length); } }
        public EPt CreateEditPoint(object point) { Pt at = Forward.Unwrap(point) as Pt; return new EPt(this, at == null ? 0 : at.Offset); }

        internal void Track(Pt point) { _points.Add(new WeakReference<Pt>(point)); }

        internal void Replace(int start, int length, string text)
        {
            Parent.Text = Text.Substring(0, start) + text + Text.Substring(start + length);
            Parent.Saved = false;
            Pt point;
            _points.RemoveAll(r => !r.TryGetTarget(out point));
            foreach (WeakReference<Pt> r in _points)
                if (r.TryGetTarget(out point)) point.Offset = Shift(point.Offset, start, length, text.Length);
            Selection.Moved(start, length, text.Length);
        }

        /// <summary>Where an offset goes when text is replaced: after the new text if it was after the old, to its start if it was inside.</summary>
        internal static int Shift(int offset, int start, int length, int newLength)
        {
            return offset <= start ? offset : offset >= start + length ? offset + newLength - length : start;
        }

        internal int LineStart(int line)
        {
            int offset = 0;
            for (int l = 1; l < line; l++)
            {
                int next = Text.IndexOf('\n', offset);
                if (next < 0) return offset;
                offset = next + 1;
            }
            return offset;
        }

        internal int LineEnd(int offset)
        {
            int end = Text.IndexOf('\n', offset);
            if (end < 0) return Text.Length;
            return end > 0 && Text[end - 1] == '\r' ? end - 1 : end;
        }

        internal int LineOf(int offset) { return Text.Take(offset).Count(c => c == '\n') + 1; }

        /// <summary>The 0-based offset of "line[,column]".</summary>
        internal int Offset(string position)
        {
            string[] parts = position.Split(',');
            int start = LineStart(int.Parse(parts[0]));
            return Math.Min(start + (parts.Length > 1 ? int.Parse(parts[1]) - 1 : 0), LineEnd(start));
        }

        /// <summary>Indents the lines first..last (from 1) by their Visual Basic blocks, continuing from the line above.</summary>
        internal void Format(int first, int last)
        {
            int start = LineStart(first), end = LineEnd(LineStart(last));
            List<string> lines = Text.Substring(0, end).Split('\n').Select(l => l.TrimEnd('\r')).ToList();
            string newLine = Text.Contains("\r\n") ? "\r\n" : "\n";
            int level = 0;
            var open = new Stack<string>();
            for (int i = first - 2; i >= 0; i--)
                if (lines[i].Trim().Length > 0)
                {
                    string above = lines[i].Trim();
                    level = lines[i].TakeWhile(char.IsWhiteSpace).Sum(c => c == '\t' ? 4 : 1) / 4;
                    if (Opens(above, lines[first - 1].Trim(), null) != null || Middle.IsMatch(above) || Case.IsMatch(above)) level++;
                    break;
                }
            for (int i = first - 1; i < last; i++)
            {
                string t = lines[i].Trim();
                if (t.Length == 0) { lines[i] = ""; continue; }
                int at = level;
                if (Closer.IsMatch(t))
                {
                    int pops = t.StartsWith("End Select", StringComparison.OrdinalIgnoreCase) && open.Count > 0 && open.Peek() == "Case" ? 2 : 1;
                    for (int p = 0; p < pops; p++) { if (open.Count > 0) open.Pop(); level--; }
                    at = level;
                }
                else if (Middle.IsMatch(t) || (Case.IsMatch(t) && open.Count > 0 && open.Peek() == "Case"))
                    at = level - 1;
                else
                {
                    string next = lines.Skip(i + 1).Select(l => l.Trim()).FirstOrDefault(l => l.Length > 0) ?? "";
                    string kind = Case.IsMatch(t) ? "Case" : Opens(t, next, open.Count > 0 ? open.Peek() : null);
                    if (kind != null) { open.Push(kind); level++; }
                }
                lines[i] = new string(' ', Math.Max(0, at) * 4) + t;
            }
            string text = string.Join(newLine, lines.Skip(first - 1).Take(last - first + 1));
            Replace(start, end - start, text);
        }

        private static readonly Regex Declaration = new Regex(@"^(?:(?:Public|Private|Protected|Friend|Shared|Overrides|Overridable|NotOverridable|MustOverride|MustInherit|NotInheritable|Partial|Shadows|Overloads|ReadOnly|WriteOnly|Default|Async|Iterator|Widening|Narrowing)\s+)*(Namespace|Class|Module|Structure|Interface|Enum|Sub|Function|Operator|Property|Get|Set|Try|Do|While|For|With|Using|SyncLock|Select|If)\b", RegexOptions.IgnoreCase);
        private static readonly Regex Closer = new Regex(@"^(End\s+(If|Sub|Function|Property|Get|Set|Class|Module|Structure|Interface|Enum|Namespace|Try|While|With|Using|SyncLock|Select|Operator)\b|Next\b|Loop\b|Wend\b)", RegexOptions.IgnoreCase);
        private static readonly Regex Middle = new Regex(@"^(Else|ElseIf|Catch|Finally)\b", RegexOptions.IgnoreCase);
        private static readonly Regex Case = new Regex(@"^Case\b", RegexOptions.IgnoreCase);

        /// <summary>The block the line opens, or null: an Interface's members, MustOverride members, one-line Ifs and properties without Get/Set open none.</summary>
        private static string Opens(string line, string next, string inside)
        {
            Match m = Declaration.Match(line);
            if (!m.Success) return null;
            string kind = m.Groups[1].Value;
            bool member = Regex.IsMatch(kind, "^(Sub|Function|Operator|Property)$", RegexOptions.IgnoreCase);
            if (member && (inside == "Interface" || Regex.IsMatch(line, @"\bMustOverride\b", RegexOptions.IgnoreCase))) return null;
            if (kind.Equals("Property", StringComparison.OrdinalIgnoreCase) && !Regex.IsMatch(next, @"^(?:\w+\s+)*(Get|Set)\b", RegexOptions.IgnoreCase)) return null;
            if (kind.Equals("If", StringComparison.OrdinalIgnoreCase) && !Regex.IsMatch(Regex.Replace(line, @"\s+'.*$", ""), @"\bThen$", RegexOptions.IgnoreCase)) return null;
            return kind;
        }
    }

    /// <summary>A position in a document's text; Offset is 0-based.</summary>
    public abstract class Pt
    {
        protected Pt(TextDoc doc, int offset)
        {
            Parent = doc;
            Offset = offset;
        }

        public TextDoc Parent { get; private set; }
        internal int Offset { get; set; }
        public int AbsoluteCharOffset { get { return Offset + 1; } }
        public int Line { get { return Parent.LineOf(Offset); } }
        public bool AtStartOfLine { get { return Offset == Parent.LineStart(Line); } }
        public bool AtEndOfDocument { get { return Offset == Parent.Text.Length; } }
        public EPt CreateEditPoint() { return new EPt(Parent, Offset); }
    }

    [Face(typeof(TextPoint))]
    public class TPt : Pt
    {
        public TPt(TextDoc doc, int offset) : base(doc, offset) { doc.Track(this); }
    }

    [Face(typeof(VirtualPoint))]
    public class VPt : Pt
    {
        public VPt(TextDoc doc, int offset) : base(doc, offset) { }
    }

    [Face(typeof(EnvDTE80.EditPoint2))]
    public class EPt : Pt
    {
        public EPt(TextDoc doc, int offset) : base(doc, offset) { doc.Track(this); }

        /// <summary>The text to another point, or the given number of characters from here.</summary>
        public string GetText(object pointOrCount)
        {
            Pt other = Forward.Unwrap(pointOrCount) as Pt;
            int to = other != null ? other.Offset : Math.Min(Parent.Text.Length, Offset + Convert.ToInt32(pointOrCount));
            return Parent.Text.Substring(Math.Min(Offset, to), Math.Abs(to - Offset));
        }

        public void Insert(string text)
        {
            int at = Offset;
            Parent.Replace(at, 0, text);
            Offset = at + text.Length;
        }

        public void StartOfLine() { Offset = Parent.LineStart(Line); }
        public void EndOfLine() { Offset = Parent.LineEnd(Offset); }

        public void LineDown(int count)
        {
            int column = Offset - Parent.LineStart(Line), line = Line;
            int start = Parent.LineStart(line + count);
            if (Parent.LineOf(start) == line + count) Offset = Math.Min(start + column, Parent.LineEnd(start));
        }

        public void StartOfDocument() { Offset = 0; }

        /// <summary>The text of the lines first to end - 1 (from 1), without their line breaks; a line past the end throws, as in the IDE.</summary>
        public string GetLines(int first, int end)
        {
            if (first < 1 || end <= first || end - 1 > Parent.LineOf(Parent.Text.Length)) throw new ArgumentException("The lines are not in the document.");
            return string.Join("\n", Enumerable.Range(first, end - first).Select(l => Parent.Text.Substring(Parent.LineStart(l), Parent.LineEnd(Parent.LineStart(l)) - Parent.LineStart(l))));
        }

        /// <summary>Deletes the text to another point, or the given number of characters from here.</summary>
        public void Delete(object pointOrCount)
        {
            Pt other = Forward.Unwrap(pointOrCount) as Pt;
            int to = other != null ? other.Offset : Math.Min(Parent.Text.Length, Offset + Convert.ToInt32(pointOrCount));
            Parent.Replace(Math.Min(Offset, to), Math.Abs(to - Offset), "");
        }

        public void MoveToLineAndOffset(int line, int offset)
        {
            int start = Parent.LineStart(line);
            Offset = Math.Min(start + offset - 1, Parent.LineEnd(start));
        }
    }

    /// <summary>The selection: from the anchor to the active point (where the caret is).</summary>
    [Face(typeof(TextSelection))]
    public class Sel
    {
        private int _anchor, _active;

        public Sel(TextDoc doc) { Parent = doc; }

        public TextDoc Parent { get; private set; }
        public VPt TopPoint { get { return new VPt(Parent, Math.Min(_anchor, _active)); } }
        public VPt BottomPoint { get { return new VPt(Parent, Math.Max(_anchor, _active)); } }
        public bool IsEmpty { get { return _anchor == _active; } }

        public string Text
        {
            get { return Parent.Text.Substring(TopPoint.Offset, BottomPoint.Offset - TopPoint.Offset); }
            set { Insert(value, (int)vsInsertFlags.vsInsertFlagsCollapseToEnd); }
        }

        /// <summary>Deletes the selected text, or count characters after the caret when none is selected.</summary>
        public void Delete(int count)
        {
            if (_anchor == _active) Parent.Replace(_active, Math.Min(count, Parent.Text.Length - _active), "");
            else Parent.Replace(TopPoint.Offset, BottomPoint.Offset - TopPoint.Offset, "");
        }

        /// <summary>Puts the text in place of the selection; the flags say what is selected after.</summary>
        public void Insert(string text, int flags)
        {
            int start = TopPoint.Offset;
            Parent.Replace(start, BottomPoint.Offset - start, text);
            _anchor = (flags & (int)vsInsertFlags.vsInsertFlagsCollapseToStart) != 0 ? start : (flags & (int)vsInsertFlags.vsInsertFlagsContainNewText) != 0 ? start : start + text.Length;
            _active = (flags & (int)vsInsertFlags.vsInsertFlagsCollapseToStart) != 0 ? start : start + text.Length;
        }

        public void MoveToAbsoluteOffset(int offset, bool extend)
        {
            _active = Math.Max(0, Math.Min(offset - 1, Parent.Text.Length));
            if (!extend) _anchor = _active;
        }

        /// <summary>Indents the selected lines (a selection ending at a line's start leaves that line out).</summary>
        public void SmartFormat()
        {
            int top = TopPoint.Offset, bottom = BottomPoint.Offset;
            int last = Parent.LineOf(bottom);
            if (bottom > top && bottom == Parent.LineStart(last)) last--;
            Parent.Format(Parent.LineOf(top), last);
            int start = Parent.LineStart(Parent.LineOf(top)), end = Parent.LineEnd(Parent.LineStart(last));
            if (_active < _anchor) { _active = start; _anchor = end; } else { _anchor = start; _active = end; }
        }

        /// <summary>Keeps the selection on its text when text is replaced.</summary>
        internal void Moved(int start, int length, int newLength)
        {
            _anchor = TextDoc.Shift(_anchor, start, length, newLength);
            _active = TextDoc.Shift(_active, start, length, newLength);
        }
    }
}
