/*
 * Command-line entry point: it requires exactly three arguments (input file, source path, output
 * file), loads the input XML, passes its markup and the source path to XmlConverter.ConvertXml,
 * then reparses the returned markup and saves it to the output path. With no arguments, or with
 * the single word help, it prints usage instead.
 */
using System;
using System.Xml;
using System.IO;

namespace XmlConverter
{
    class Program
    {
        static void Main(string[] args)
        {
            if (args.Length == 0)
            {
                PrintHelp();
                return;
            }
            // ToLower makes the help keyword case-insensitive; any other single argument falls
            // through to the count check and is rejected.
            if (args.Length == 1 && args[0].ToLower() == "help")
            {
                PrintHelp();
                return;
            }
            if (args.Length != 3)
            {
                Console.WriteLine("Invalid parametrs count.");
                return;
            }
            string inputXmlPath = args[0];
            string srcXmlPath = args[1];
            string resultXmlPath = args[2];

            if (!File.Exists(inputXmlPath))
            {
                Console.WriteLine("Invalid path of input Xml.");
                return;
            }
            // The source path must name an existing file, yet the converter appends a backslash
            // and a file name to it unless a query leaves that name empty, in which case this file
            // itself is loaded.
            if (!File.Exists(srcXmlPath))
            {
                Console.WriteLine("Invalid path of source Xml.");
                return;
            }

            XmlDocument doc = new XmlDocument();
            // Clearing the resolver stops external DTDs and entities from being fetched during the
            // load.
            doc.XmlResolver = null;
            doc.Load(inputXmlPath);

            XmlConverter converter = new XmlConverter();
            string tempXml = converter.ConvertXml(doc.InnerXml, srcXmlPath);
            XmlDocument resDoc = new XmlDocument();
            resDoc.XmlResolver = null;

            resDoc.LoadXml(tempXml);
            // Only the save is guarded: a write failure prints its message instead of throwing.
            try
            {
                resDoc.Save(resultXmlPath);
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
            }
        }

        static void PrintHelp()
        {
            Console.WriteLine();
            Console.WriteLine("Help:");
            Console.WriteLine("Current program accept 3 arguments:");
            Console.WriteLine(" - arg[0] - path to the input.xml");
            Console.WriteLine(" - arg[1] - path to the source.xml");
            Console.WriteLine(" - arg[2] - path to the output.xml");
            Console.WriteLine();
        }
    }
}
