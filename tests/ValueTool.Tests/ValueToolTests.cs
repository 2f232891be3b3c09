/*
 * Drives the ValueTool program in-process: each test writes a values file and a fixed target XML
 * to a fresh temp folder, calls the assembly's entry point with both paths plus name:=:value
 * arguments, and reads back the saved target. Run stores the exit code and the captured standard
 * error in fields that the error test checks afterwards. At reads one node from the result by an
 * XPath relative to the root.
 */
using System;
using System.Collections;
using System.IO;
using System.Reflection;
using System.Xml;
using Xunit;

namespace XmlEditor.Tests
{
    public class ValueToolTests
    {
        /// <summary>
        /// Starting target for every run; AnErrorSavesNothing compares output to it verbatim.
        /// </summary>
        const string Xml = "<heads><head name=\"A\"><size>10</size><depth>1:0</depth></head></heads>";
        /// <summary>
        /// Set by each Run from Main's return value: 0 on success, 1 in the error cases.
        /// </summary>
        int exitCode;
        /// <summary>
        /// Collects what Main writes to Console.Error, which is redirected here only around the
        /// call.
        /// </summary>
        readonly StringWriter error = new StringWriter();

        // Runs the tool's Main on a values file and a target file in a temp folder; returns the target's text.
        string Run(string lines, params string[] pairs)
        {
            Assembly tool = Assembly.Load("ValueTool");
            // Main keeps the argument names in a static table; each run starts with it empty, as a new process does.
            ((IDictionary)tool.GetType("XmlEditor.Program").GetField("_dicValuesByTheirVariableNames", BindingFlags.NonPublic | BindingFlags.Static).GetValue(null)).Clear();
            string dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            try
            {
                string txt = Path.Combine(dir, "values.txt"), xml = Path.Combine(dir, "target.xml");
                File.WriteAllText(txt, lines);
                File.WriteAllText(xml, Xml);
                // Arguments go values file, target file, then the pairs, so pairs {"Size:=:12"}
                // gives three arguments.
                string[] args = new string[pairs.Length + 2];
                args[0] = txt;
                args[1] = xml;
                pairs.CopyTo(args, 2);
                TextWriter stderr = Console.Error;
                Console.SetError(error);
                try { exitCode = (int)tool.EntryPoint.Invoke(null, new object[] { args }); }
                finally { Console.SetError(stderr); }
                return File.ReadAllText(xml);
            }
            finally { Directory.Delete(dir, true); }
        }

        static string At(string xml, string path)
        {
            XmlDocument doc = new XmlDocument();
            doc.LoadXml(xml);
            XmlNode node = doc.DocumentElement.SelectSingleNode(path);
            // Attributes yield their Value; elements have a null Value, so InnerText is used
            // instead.
            return node == null ? null : node.Value ?? node.InnerText;
        }

        [Fact]
        public void SetsTheNamedNodesAndSaves()
        {
            // Lines starting with #, even indented ones, and blank lines are not applied: only
            // size becomes 12.
            string xml = Run("# from the drawing\n\nhead[@name='A']/size:=:%Size%\n  # head/size:=:0\n", "Size:=:12");
            Assert.Equal("12", At(xml, "head/size"));
            Assert.Equal("1:0", At(xml, "head/depth"));
            Assert.Equal(0, exitCode);
        }

        [Fact]
        public void PairsMaySpanSeveralArguments()
        {
            // The three arguments join into Size:=:12 and Depth:=:3:6, so a value keeps its own
            // colons.
            string xml = Run("head/size:=:%Size%\nhead/depth :=: %Depth%", "Size:=:12;", "Depth:=:", "3:6");
            Assert.Equal("12", At(xml, "head/size"));
            Assert.Equal("3:6", At(xml, "head/depth"));
        }

        [Fact]
        public void MissingAttributeIsCreated()
        {
            Assert.Equal("red", At(Run("head/@color:=:red"), "head/@color"));
            // @ver lands on the root element, because paths are resolved from the document
            // element.
            Assert.Equal("2", At(Run("@ver:=:2"), "@ver"));
        }

        [Fact]
        public void UnknownNameIsKeptLiterally()
        {
            Assert.Equal("%Other%", At(Run("head/size:=:%Other%", "Size:=:12"), "head/size"));
        }

        [Theory]
        [InlineData("head/depth:=:2\nhead/size")]
        [InlineData("head/depth:=:2", "Size:=:1; Size:=:2")]
        public void AnErrorSavesNothing(string lines, params string[] pairs)
        {
            // Either a line with no :=: or a name given twice leaves the target exactly as
            // written.
            Assert.Equal(Xml, Run(lines, pairs));
            Assert.Equal(1, exitCode);
            Assert.NotEqual("", error.ToString());
        }
    }
}
