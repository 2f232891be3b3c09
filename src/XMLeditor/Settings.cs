/*
 * Keeps two ten-slot histories, of recently opened file paths and of visited node XPaths, plus two
 * plain settings. Additions put the newest entry at index 0 and push older ones back until the
 * oldest falls off; the getters return only files that still exist and XPaths that still match
 * exactly one node.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using System.Xml;
using System.IO;

namespace XMLEditor
{
    public class Settings
    {
        public bool IsReviewVisible { get; set; }
        public string LastFile { get; set; }
        public string[] _lastFiles = new string[10];
        public string[] _lastNodes = new string[10];
        public void AddToLastFiles(string path)
        {
            if (_lastFiles.Contains(path))
                return;
            // Shifting from the back keeps the order and overwrites slot 9, so the oldest path is
            // dropped; a path already listed is not moved.
            for (int i = _lastFiles.Length - 2; i >= 0; i--)
            {
                if (_lastFiles[i] != null)
                    _lastFiles[i + 1] = _lastFiles[i];
            }
            _lastFiles[0] = path;
        }
        public List<string> GetLastFiles()
        {
            List<string> rtrn = new List<string>();
            foreach (string file in _lastFiles)
            {
                if ((file != null) && (File.Exists(file)))
                    rtrn.Add(file);
            }
            return rtrn;
        }
        public void AddToLastVisitedNodes(List<string> visitedNodes)
        {
            int count;
            if (visitedNodes.Count > 10)
                count = 10;
            else
                count = visitedNodes.Count;
            List<string> temp = new List<string>(10);
            foreach (string i in _lastNodes)
                temp.Add(i);
            // Reversed so the oldest entry sits at index 0; with ten slots, nulls included,
            // RemoveAt(0) drops it before each append.
            temp.Reverse();
            // Only the first ten visited nodes are considered.
            for (int i = 0; i < count; i++)
            {
                string current = visitedNodes[i];
                if (!_lastNodes.Contains(current))
                {
                    if (temp.Count() >= 10)
                        temp.RemoveAt(0);
                    temp.Add(current);
                }
            }
            temp.Reverse();
            _lastNodes = temp.ToArray();
        }
        public List<string> GetLastVisitedNodes(XmlDocument xmlFile)
        {
            List<string> rtrn = new List<string>();
            foreach (string xPath in _lastNodes)
            {
                if ((xPath != null) && (xmlFile.SelectNodes(xPath).Count == 1))
                    rtrn.Add(xPath);
            }
            // _lastNodes holds the newest first, so the list is returned oldest first.
            rtrn.Reverse();
            return rtrn;
        }
    }
}
