using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml;

namespace XmlEditor
{
    static class XmlExtensions
    {
        public static String GetAttributeValue(this XmlNode xmlNode, string strAttributeName)
        {
            if (xmlNode.Attributes[strAttributeName] != null)
                return xmlNode.Attributes[strAttributeName].Value;
            else
                return null;
        }
        public static void SetAttributeValue(this XmlNode xmlNode, string strAttributeName, string strAttributeValue)
        {
            if (xmlNode.Attributes[strAttributeName] == null)
            {
                XmlAttribute xmlAttribute = xmlNode.OwnerDocument.CreateAttribute(strAttributeName);
                xmlNode.Attributes.Append(xmlAttribute);
            }
            xmlNode.Attributes[strAttributeName].Value = strAttributeValue;
        }

    }

    class Program
    {
        static Dictionary<string, string> _dicValuesByTheirVariableNames = new Dictionary<string, string>();

        static int Main(string[] args)
        {
            try
            {
                //args[0] will be the text file from autodesk revit....
                //args[1] will be the target xml file..........
                string strTXTFILEpath = args[0];
                string strXMLFILEpath = args[1];

                //args[2] will be the string, which is the new (user chosen) headsize...
                StringBuilder sbUserInputValues = new StringBuilder();

                //we collect the rest of the params (this is to account for the headsystems' headdepth's value that is in the pattern 999:999 (feet and inches)
                for (int i = 2; i < args.Length; i++)
                {
                    // Each argument is trimmed and followed by a space, which the Trim calls below
                    // strip again.
                    sbUserInputValues.Append(args[i].Trim() + " ");
                }

                // Extra arguments are joined with spaces and split on ';', so a pair may span
                // several arguments; blank pieces are dropped, and a repeated name throws from
                // Add.
                foreach (string strKeyValuePair in sbUserInputValues.ToString().Split(';').Select(x => x.Trim()).Where(x => !string.IsNullOrEmpty(x)))
                {
                    // A pair with no ":=:" leaves one element, so reading index 1 throws.
                    string[] strValues = strKeyValuePair.Split(new string[] { ":=:" }, StringSplitOptions.None).Select(x => x.Trim()).ToArray();
                    _dicValuesByTheirVariableNames.Add(strValues[0], strValues[1]);
                }

                //another preamble: we need to get a handle to the .xml file -- outside of the foreach loop... 
                XmlDocument xdFile = new XmlDocument();
                xdFile.Load(strXMLFILEpath);

                //fantastic: basically we start out with the user input (the text file that Autodesk Revit places into a certain folder: we are reading it line by line...)
                string[] strLines = File.ReadAllLines(strTXTFILEpath);
                foreach (string strLine in strLines)
                {
                    if (!string.IsNullOrWhiteSpace(strLine) && !strLine.Trim().StartsWith("#"))
                    {
                        // A line without ":=:" throws at index 1 below, and the catch then
                        // stops the run before Save.
                        string[] strKeyAndValue = strLine.Split(new string[] { ":=:" }, StringSplitOptions.None).Select(x => x.Trim()).ToArray();
                        XmlNode xnLoop = xdFile.DocumentElement.SelectSingleNode(strKeyAndValue[0]);

                        //in the case where a given XmlNode (from a .txt file from Revit)DOES Not exist, but is an attributeNode
                        if (xnLoop == null)
                        {
                            string[] strPaths = strKeyAndValue[0].Split('/');
                            if (strPaths[strPaths.Length - 1].StartsWith("@"))
                            {
                                // Drops the last step and its '/' to get the owner element; e.g.
                                // "a/b/@c" (7 chars) minus "@c" (2) minus 1 gives "a/b". A path with
                                // no '/' ("@c") names an attribute of the document element itself.
                                xnLoop = strPaths.Length == 1 ? xdFile.DocumentElement : xdFile.DocumentElement.SelectSingleNode(strKeyAndValue[0].Substring(0, strKeyAndValue[0].Length - strPaths[strPaths.Length - 1].Length - 1));
                                if (xnLoop != null)
                                {
                                    // Creates the attribute empty so the XPath lookup can find it
                                    // as a node and set its value below.
                                    xnLoop.SetAttributeValue(strPaths[strPaths.Length - 1].Trim('@'), "");
                                    xnLoop = xdFile.DocumentElement.SelectSingleNode(strKeyAndValue[0]);
                                }
                            }
                        }

                        if (xnLoop != null)
                        {
                            string strValue = strKeyAndValue[1];  //for example: strValue == "%UmGyeType%"....
                            // Only a value wrapped in '%' is looked up; an unknown name keeps the
                            // literal "%name%" text.
                            if (strValue.StartsWith("%") && strValue.EndsWith("%"))
                            {
                                if (_dicValuesByTheirVariableNames.ContainsKey(strValue.Trim('%')))
                                    strValue = _dicValuesByTheirVariableNames[strValue.Trim('%')];
                            }

                            // On an attribute node this sets its value; on an element it replaces
                            // all child content.
                            xnLoop.InnerText = strValue;

                        }
                    }

                }

                // Saving only happens when every line succeeded, since any exception skips it.
                xdFile.Save(strXMLFILEpath);
                return 0;
            }
            catch (Exception ex)
            {
                // The error is told and the exit code says the file was not saved.
                Console.Error.WriteLine(ex.Message);
                return 1;
            }
        }
    }
}
