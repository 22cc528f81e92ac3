/*
 * Fills placeholders in an XML document with values looked up in other XML files. ConvertXml
 * parses the markup and ProcessNode walks every node depth-first. Each node or attribute value
 * wrapped as [[...]] has its brackets stripped by RemoveBrackets, and the inner path goes to
 * QueryXmlValue. QueryXmlValue opens the named file under the source path, descends element by
 * element and returns an attribute, inner XML or inner text. That result replaces the placeholder,
 * and the rewritten markup is returned as a string.
 */
using System;
using System.Xml;


namespace XmlConverter
{
    class XmlConverter
    {
        public string ConvertXml(string XmlInput, string XmlSourceFilePath)
        {
            XmlDocument doc = new XmlDocument();
            doc.XmlResolver = null;
            doc.LoadXml(XmlInput);
            ProcessNode(doc, XmlSourceFilePath);
            // The whole document, with placeholders replaced, is serialized back to a string that
            // Program reparses before saving.
            return doc.InnerXml;
        }
        private bool NeedToProcess(string s)
        {
            // Five characters is the shortest value with something between the two-character
            // delimiters, e.g. [[/]]; element nodes carry a null value and are skipped here.
            if (!string.IsNullOrEmpty(s) && s.Length >= 5)
            {
                if (s[0] == '[' && s[1] == '[' && s[s.Length - 2] == ']' && s[s.Length - 1] == ']')
                {
                    return true;
                }
                return false;
            }
            return false;
        }
        private void ProcessNode(XmlNode n, string XmlSourceFilePath)
        {
            if (NeedToProcess(n.Value))
            {
                string val = "";
                try
                {
                    // Any exception from the query, such as an ArgumentException for a malformed
                    // path, is swallowed and the placeholder becomes an empty string; a lookup
                    // that finds nothing returns null rather than throwing, and that null is what
                    // gets assigned.
                    val = QueryXmlValue(RemoveBrackets(n.Value), XmlSourceFilePath);
                }
                catch (Exception) { }
                n.Value = val;
            }

            if (n.Attributes != null)
            {
                // Attribute values follow the same rule as node values; only values change, so the
                // collection being enumerated keeps its members.
                foreach (XmlAttribute attr in n.Attributes)
                {
                    if (NeedToProcess(attr.Value))
                    {
                        string val = "";
                        try
                        {
                            val = QueryXmlValue(RemoveBrackets(attr.Value), XmlSourceFilePath);
                        }
                        catch (Exception)
                        { }
                        attr.Value = val;
                    }
                }
            }
            // Recursion visits children at every depth, so placeholders in nested text and in
            // attributes of nested elements are handled too.
            foreach (XmlNode node in n.ChildNodes)
                this.ProcessNode(node, XmlSourceFilePath);

        }

        /// <summary>
        /// Path syntax is /file/root/step/...: section 1 names the file, section 2 must equal the
        /// root element name ignoring case, and each later step is an element name optionally
        /// followed by [n] (zero-based index among same-named children), ^attr (return that
        /// attribute) or * (return inner XML). Example: /data.xml/root/items/item[1]^id with source
        /// path d loads d\data.xml, takes root's first items child, then its second item child, and
        /// returns the id attribute.
        /// </summary>
        private string QueryXmlValue(string xmlQuery, string xmlPath)
        {
            if (string.IsNullOrEmpty(xmlQuery) || xmlQuery[0] != '/')
                throw (new ArgumentException("Invalid format", "xmlQuery"));

            string[] xmlQuerySections = xmlQuery.Split('/');
            // Splitting /a/b yields an empty first piece plus a and b, so at least three pieces
            // are needed; a path naming only file and root passes this check, but the step loop
            // then never runs and the result is null.
            if ((xmlQuerySections.Length < 3) || (xmlQuerySections[0].Length > 0))
                throw (new ArgumentException("Unexpected number of sections", "xmlQuery"));

            // With no source path the file name is used as written; an empty file section leaves
            // just the source path.
            string xmlFilename = (xmlPath == null) ? xmlQuerySections[1] :
                                 xmlPath + ((xmlQuerySections[1].Length == 0) ? "" : @"\" + xmlQuerySections[1]);
            string output = null;

            try
            {
                XmlDocument xmlDoc = new XmlDocument();
                xmlDoc.XmlResolver = null;
                xmlDoc.Load(xmlFilename);
                // check for correct document root element name
                if (string.Compare(xmlDoc.DocumentElement.Name, xmlQuerySections[2], true) != 0)
                    throw (new ArgumentException("Unexpected root node name", "xmlQuery"));

                XmlNode curNode = xmlDoc.DocumentElement;
                for (int s = 3; s < xmlQuerySections.Length; s++)
                {
                    string[] attribSplit = xmlQuerySections[s].Split('^');
                    string attribName = (attribSplit.Length == 2) ? attribSplit[1] : null;
                    // Splitting on both brackets gives exactly three pieces when one [n] is
                    // present, e.g. item[2]^id gives item, 2 and ^id; a non-numeric index throws
                    // and the method returns null.
                    string[] indxSplit = xmlQuerySections[s].Split('[', ']');
                    int indx = (indxSplit.Length == 3) ? System.Convert.ToInt32(indxSplit[1]) : 0;
                    bool isAsterisk = xmlQuerySections[s].Contains("*");
                    string elemName = xmlQuerySections[s].Split('^', '[', ']', '*')[0];

                    XmlNodeList childNodes = curNode.ChildNodes;
                    curNode = null;
                    // find child node either with required name and index or required attribute
                    foreach (XmlNode node in childNodes)
                        if (string.Compare(node.Name, elemName) == 0)
                        {
                            // Children are matched by name case-sensitively, unlike the root
                            // check; each earlier match counts indx down, so [2] picks the third
                            // match.
                            if (indx == 0)
                            {
                                curNode = node;
                                break;
                            }
                            else
                                indx--;
                        }

                    // If no child matches, the walk ends with output still null.
                    if (curNode == null)
                        break;

                    // An attribute or asterisk step ends the query at once, so any sections after
                    // it are ignored; an absent attribute gives null.
                    if (!string.IsNullOrEmpty(attribName))
                    {
                        XmlAttribute attrib = curNode.Attributes[attribName];
                        if (attrib == null)
                            break;

                        output = attrib.Value;
                        break;
                    }
                    else if (isAsterisk)
                    {
                        output = curNode.InnerXml;
                        break;
                    }
                    // if it is the last section of xmlQuery then get the innertext of curNode
                    else if (s == xmlQuerySections.Length - 1)
                        output = curNode.InnerText;

                }

            }
            catch (Exception)
            {
                // ignore this and return null
            }

            // Failures inside the try, such as an unreadable file or a root name mismatch, are
            // swallowed and give null, while format errors thrown before it reach the caller.
            return output;
        }

        /// <summary>
        /// Streaming form of the same lookup using XmlTextReader: it keeps only the current
        /// section's element name, optional attribute and index, plus a flag telling it to return
        /// the next text node. Matches are counted over every element in document order, not only
        /// among children of the previous match, and the root section may carry ^attr but no index.
        /// </summary>
        private string QueryXmlValue2(string xmlQuery, string xmlPath)
        {
            if (string.IsNullOrEmpty(xmlQuery) || xmlQuery[0] != '/')
                throw (new ArgumentException("Invalid format", "xmlQuery"));

            string[] xmlQuerySections = xmlQuery.Split('/');
            if ((xmlQuerySections.Length < 3) || (xmlQuerySections[0].Length > 0))
                throw (new ArgumentException("Unexpected number of sections", "xmlQuery"));

            int curSection = 2;
            int curNodeIndx = -1;
            int reqNodeIndx = -1;
            string[] indxSplit = xmlQuerySections[curSection].Split('^');
            string attribName = (indxSplit.Length == 2) ? indxSplit[1] : null;
            string curElemName = (attribName == null) ? xmlQuerySections[curSection] : indxSplit[0];
            bool readTextData = false;
            string xmlFilename = (xmlPath == null) ? xmlQuerySections[1] :
                                 xmlPath + ((xmlQuerySections[1].Length == 0) ? "" : @"\" + xmlQuerySections[1]);

            XmlTextReader reader = new XmlTextReader(xmlFilename);
            reader.XmlResolver = null;
            // Dropping whitespace-only nodes keeps indentation from being read as the text of the
            // target element.
            reader.WhitespaceHandling = WhitespaceHandling.None;

            try
            {
                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            if (reader.Name == curElemName)
                            {
                                // [n] is zero-based: curNodeIndx starts at 0 and climbs once per
                                // earlier match, so [2] acts on the third match.
                                if ((reqNodeIndx != -1) && (curNodeIndx < reqNodeIndx))
                                    curNodeIndx++;
                                else if (attribName != null)
                                    return reader.GetAttribute(attribName);
                                else if (curSection == (xmlQuerySections.Length - 1))
                                    readTextData = true;
                                else
                                {
                                    curSection++;
                                    indxSplit = xmlQuerySections[curSection].Split('^');
                                    attribName = (indxSplit.Length == 2) ? indxSplit[1] : null;
                                    curElemName = (attribName == null) ? xmlQuerySections[curSection] :
                                                  indxSplit[0];
                                    // Index parsing applies only to sections after the root; a
                                    // non-numeric index throws out of the method, and finally
                                    // still closes the reader.
                                    indxSplit = curElemName.Split('[', ']');
                                    reqNodeIndx = (indxSplit.Length == 3) ?
                                                  System.Convert.ToInt32(indxSplit[1]) : -1;
                                    curElemName = (reqNodeIndx != -1) ? indxSplit[0] : curElemName;
                                    curNodeIndx = (reqNodeIndx != -1) ? 0 : -1;
                                }
                            }
                            break;

                        case XmlNodeType.EndElement:
                            readTextData = false;
                            if ((reader.Name == curElemName) &&
                                (curSection == (xmlQuerySections.Length - 1)))
                                readTextData = true;
                            break;

                        case XmlNodeType.Text:
                            if (readTextData)
                                return reader.Value;
                            break;

                        case XmlNodeType.Attribute:
                            break;
                    }
                }
            }
            finally
            {
                reader.Close();
            }

            return null;
        }

        /// <summary>
        /// Without a source path, the first section is used as the file path as written.
        /// </summary>
        private string QueryXmlValue(string xmlQuery)
        {
            return QueryXmlValue(xmlQuery, null);
        }

        private string RemoveBrackets(string s)
        {
            // Strips two characters from each end, e.g. [[/a.xml/r/x]] becomes /a.xml/r/x; shorter
            // or null input is returned unchanged.
            if (!string.IsNullOrEmpty(s) && s.Length >= 4)
            {
                //delete the "[[" symbols from the beginning and the "]]" symbols from the end of the string
                return s.Substring(2, s.Length - 4);
            }
            return s;
        }
    }

}
