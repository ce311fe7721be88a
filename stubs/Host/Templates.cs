// Part of the stand-in for the Visual Studio IDE: the run of an item template (Add New Item). As
// the IDE does, it reads the .vstemplate, creates the wizard its WizardExtension names, calls
// RunStarted with the standard replacements, asks ShouldAddProjectItem for each ProjectItem,
// writes the kept files into the project with the $...$ replacements applied and adds them to the
// project (its file and its items), then calls ProjectItemFinishedGenerating for each and
// RunFinished. A WizardCancelledException from RunStarted ends the run with nothing added.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Xml.Linq;
using EnvDTE;
using Microsoft.VisualStudio.TemplateWizard;

namespace VelmeNex.StrataFrame.Host
{
    public static class Templates
    {
        /// <summary>Adds the template in the folder to the named project as itemName; returns the paths of the files added.</summary>
        public static List<string> Run(Ide ide, string templateFolder, string projectName, string itemName)
        {
            XDocument template = XDocument.Load(Directory.GetFiles(templateFolder, "*.vstemplate").First());
            XNamespace ns = template.Root.Name.Namespace;
            Proj project = ide.Solution.Projects.Item(projectName);
            XDocument projectFile = XDocument.Load(project.FullName);
            XElement rootNamespace = projectFile.Descendants().FirstOrDefault(e => e.Name.LocalName == "RootNamespace");
            string defaultName = (string)template.Root.Descendants(ns + "DefaultName").FirstOrDefault() ?? "";
            string input = Path.GetFileNameWithoutExtension(itemName);
            string safe = Regex.Replace(input, @"\W", "_");
            string fileName = Path.HasExtension(itemName) ? itemName : itemName + Path.GetExtension(defaultName);
            var replacements = new Dictionary<string, string>
            {
                { "$rootnamespace$", rootNamespace != null ? rootNamespace.Value.Trim() : project.Name },
                { "$projectname$", project.Name },
                { "$itemname$", fileName },
                { "$fileinputname$", input },
                { "$safeitemname$", safe },
                { "$safeitemrootname$", safe },
            };

            XElement extension = template.Root.Element(ns + "WizardExtension");
            IWizard wizard = extension == null ? null : (IWizard)Assembly.Load((string)extension.Element(ns + "Assembly"))
                .CreateInstance((string)extension.Element(ns + "FullClassName"), false);
            try
            {
                if (wizard != null) wizard.RunStarted(Forward.Wrap(ide, typeof(object)), replacements, WizardRunKind.AsNewItem, new object[0]);
            }
            catch (WizardCancelledException)
            {
                return new List<string>();
            }

            List<XElement> entries = template.Root.Descendants(ns + "ProjectItem").ToList();
            string dir = Path.GetDirectoryName(project.FullName);
            var added = new List<Item>();
            foreach (XElement entry in entries)
            {
                string source = entry.Value.Trim();
                if (wizard != null && !wizard.ShouldAddProjectItem(source)) continue;
                string target = Replace((string)entry.Attribute("TargetFileName") ?? (entries.Count == 1 ? fileName : source), replacements);
                string text = File.ReadAllText(Path.Combine(templateFolder, source));
                if ((string)entry.Attribute("ReplaceParameters") == "true") text = Replace(text, replacements);
                File.WriteAllText(Path.Combine(dir, target), text);
                added.Add(project.ProjectItems.Ensure(target, Path.Combine(dir, target)));
                XNamespace msbuild = projectFile.Root.Name.Namespace;
                if (projectFile.Root.Attribute("Sdk") == null)
                    projectFile.Root.Add(new XElement(msbuild + "ItemGroup", new XElement(msbuild + (Regex.IsMatch(target, @"\.(vb|cs)$") ? "Compile" : "None"), new XAttribute("Include", target))));
            }
            if (added.Count > 0) projectFile.Save(project.FullName);
            if (wizard != null)
            {
                foreach (Item item in added) wizard.ProjectItemFinishedGenerating(Forward.As<ProjectItem>(item));
                wizard.RunFinished();
            }
            return added.Select(i => i.Path).ToList();
        }

        /// <summary>Each $key$ the dictionary holds, in one pass (a replaced value is not read again).</summary>
        private static string Replace(string text, Dictionary<string, string> replacements)
        {
            return Regex.Replace(text, @"\$\w+\$", m => replacements.ContainsKey(m.Value) ? replacements[m.Value] : m.Value);
        }
    }
}
