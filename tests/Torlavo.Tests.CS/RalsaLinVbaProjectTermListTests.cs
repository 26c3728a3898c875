using System;
using System.Collections;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using OpenMcdf;
using RalsaLin.Document.Vba;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// The document library (part 027): the VBA storage written for a macro project (the module kinds of its
    /// dir stream, the PROJECT text in the project's code page) and read back; RTF to PDF (part 020): the
    /// term list dialog of the expression editor.
    /// </summary>
    public class RalsaLinVbaProjectTermListTests
    {
        private const BindingFlags Members = BindingFlags.Instance | BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic;

        private static readonly Assembly RalsaLin = typeof(VbaProject).Assembly;

        private static object Member(object target, string name)
            => target.GetType().GetProperty(name, Members)?.GetValue(target) ?? target.GetType().GetField(name, Members).GetValue(target);

        private static MemoryStream Write(VbaProject project)
        {
            var stream = new MemoryStream();
            RalsaLinCssJpegMimeTests.Invoke(RalsaLin.GetType("RalsaLin.Vba.ProjectRootStorageWriter", true).GetMethod("Write"), null, Member(project, "Data"), stream);
            stream.Position = 0;
            return stream;
        }

        private static VbaProject NewProject(string name)
            => (VbaProject)RalsaLinCssJpegMimeTests.Invoke(typeof(VbaProject).GetMethod("Create", Members), null, name);

        [Fact]
        public void TheDirStreamWrittenCallsAStandardModuleProceduralAndAClassModuleNot()
        {
            VbaProject project = NewProject("Rapport");
            project.Modules.Add("Calculs");
            project.Modules.Add("Piece", VbaModuleType.Class);

            byte[] dir;
            using (RootStorage root = RootStorage.Open(Write(project)))
            using (CfbStream stream = root.OpenStorage("VBA").OpenStream("dir"))
                dir = new BinaryReader(stream).ReadBytes((int)stream.Length);
            var decompressed = (MemoryStream)RalsaLinCssJpegMimeTests.Invoke(RalsaLin.GetType("RalsaLin.Vba.VbaCompression", true).GetMethod("Decompress", new[] { typeof(ArraySegment<byte>) }), null, new ArraySegment<byte>(dir));
            object dirStream = Activator.CreateInstance(RalsaLin.GetType("RalsaLin.Vba.Streams.DirStream", true), true);
            dirStream.GetType().GetMethod("Read").Invoke(dirStream, new object[] { new BinaryReader(decompressed) });

            var typeIds = ((IEnumerable)Member(Member(dirStream, "ModulesRecord"), "Modules")).Cast<object>()
                .ToDictionary(m => (string)Member(Member(m, "NameRecord"), "ModuleName"), m => (ushort)Member(Member(m, "TypeRecord"), "Id"));
            Assert.Equal(0x0021, typeIds["Calculs"]);
            Assert.Equal(0x0022, typeIds["Piece"]);
        }

        [Fact]
        public void AModuleNameWithAnAccentIsWrittenInTheProjectCodePageAndReadBack()
        {
            VbaProject project = NewProject("Rapport");
            project.Modules.Add("Relevé");
            MemoryStream file = Write(project);

            byte[] text;
            using (RootStorage root = RootStorage.Open(new MemoryStream(file.ToArray())))
            using (CfbStream stream = root.OpenStream("PROJECT"))
                text = new BinaryReader(stream).ReadBytes((int)stream.Length);
            Assert.Contains("Module=Relevé", Encoding.GetEncoding(1252).GetString(text));

            Type reader = RalsaLin.GetType("RalsaLin.Vba.ProjectRootStorageReader", true);
            Delegate containers = Delegate.CreateDelegate(reader.GetNestedType("GetVbaModuleDataContainerDeleagete", Members),
                typeof(VbaProject).Assembly.GetType("RalsaLin.Document.Vba.VbaProjectReader", true).GetMethod("GetVbaModuleContainer", Members));
            object read = RalsaLinCssJpegMimeTests.Invoke(reader.GetMethod("Read"), null, containers, file);
            var readProject = (VbaProject)Activator.CreateInstance(typeof(VbaProject), Members, null, new[] { read }, null);
            Assert.Equal("Relevé", readProject.Modules.Single().Name);
        }

        [Fact]
        public void TheTermListDialogListsTheTermsOfTheEditorWhenItOpens()
        {
            Assembly pdf = typeof(RalsaLin.PDF.TextEngine.RtfPdfConverter).Assembly;
            var editor = (Control)Activator.CreateInstance(pdf.GetType("RalsaLin.PDF.TextEngine.Tern", true));
            object term = Member(Member(editor, "Input"), "curterm");
            term.GetType().GetField("term_list", Members).SetValue(term, new[] { "plomb", "amiante" });

            using (var dialog = (Form)Activator.CreateInstance(pdf.GetType("RalsaLin.PDF.TextEngine.terdlg_listor_select", true), editor))
            {
                RalsaLinCssJpegMimeTests.Invoke(typeof(Form).GetMethod("OnLoad", Members), dialog, EventArgs.Empty);

                Assert.Equal(new[] { "amiante", "plomb" }, ((ListBox)dialog.Controls["box"]).Items.Cast<string>());
            }
        }
    }
}
