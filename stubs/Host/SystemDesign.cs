// Part of the stand-in for the Visual Studio IDE: System.Design's AutoSizeToolboxItem, which the
// .NET Framework of a Visual Studio machine has and Mono's System.Design lacks. WinForms controls
// name it in their [ToolboxItem] attribute, so the toolbox scan asks for it; the host answers
// that lookup (AppDomain.TypeResolve) with this class. Its own behaviour, setting AutoSize on the
// controls it creates in a designer, is not called here.
using System;
using System.Drawing.Design;

namespace System.Windows.Forms.Design
{
    [Serializable]
    public class AutoSizeToolboxItem : ToolboxItem
    {
        /// <summary>Answers the lookup of this type by name for the whole process (call once).</summary>
        internal static void Serve()
        {
            AppDomain.CurrentDomain.TypeResolve += (sender, e) => e.Name == typeof(AutoSizeToolboxItem).FullName ? typeof(AutoSizeToolboxItem).Assembly : null;
        }
    }
}
