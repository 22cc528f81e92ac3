/*
 * Tests a console tool that fills "[[query]]" placeholders in a template XML file with values from
 * a source XML file. The tests call the tool's non-public static Main through reflection, passing
 * input, source and output paths, and capture what it prints. Each test gets a fresh temp
 * directory holding a fixed source document. Fill writes the template, requires silent success and
 * loads the output.
 */
using System;
using System.IO;
using System.Reflection;
using System.Xml;
using Xunit;

// Drives the tool through its own entry point, XmlConverter.Program.Main, as the console runs it.
public class TemplateFillerTests : IDisposable
{
    /// <summary>
    /// xUnit builds a new instance per test, so each test gets its own directory.
    /// </summary>
    readonly string dir = Path.Combine(Path.GetTempPath(), "xc-" + Guid.NewGuid().ToString("N"));

    public TemplateFillerTests()
    {
        Directory.CreateDirectory(dir);
        File.WriteAllText(P("src.xml"), "<shop><name>Corner Books</name><item id=\"a1\">Pen</item>" +
            "<item id=\"b2\">Book<note>signed</note></item><address><city>Leeds</city></address></shop>");
    }

    public void Dispose() { Directory.Delete(dir, true); }

    string P(string name) { return Path.Combine(dir, name); }

    static string Main(params string[] args)
    {
        MethodInfo main = Assembly.Load("XmlConverter").GetType("XmlConverter.Program")
            .GetMethod("Main", BindingFlags.Static | BindingFlags.NonPublic);
        TextWriter old = Console.Out;
        StringWriter console = new StringWriter();
        // Console output is redirected for capture and restored in finally, even when Main throws.
        Console.SetOut(console);
        try { main.Invoke(null, new object[] { args }); }
        finally { Console.SetOut(old); }
        return console.ToString();
    }

    XmlDocument Fill(string input)
    {
        File.WriteAllText(P("in.xml"), input);
        // Empty console output is taken as success, since help and error cases print messages.
        Assert.Equal("", Main(P("in.xml"), P("src.xml"), P("out.xml")));
        XmlDocument res = new XmlDocument();
        res.Load(P("out.xml"));
        return res;
    }

    [Fact]
    public void FillsPlaceholdersInTextAndAttributesFromTheSourceFile()
    {
        XmlDocument res = Fill("<order shop=\"[[//shop/name]]\"><city>[[//shop/address/city]]</city>" +
            "<note>Shop: [[//shop/name]]</note></order>");
        // The note keeps its placeholder because the placeholder is only part of that text, while
        // the attribute and city values are whole placeholders.
        Assert.Equal("<order shop=\"Corner Books\"><city>Leeds</city><note>Shop: [[//shop/name]]</note></order>",
            res.DocumentElement.OuterXml);
    }

    [Theory]
    [InlineData("//shop/item[1]", "Booksigned")]           // zero-based index among same-named children
    [InlineData("//shop/item^id", "a1")]                   // attribute of the first match
    [InlineData("//shop/item[1]^id", "b2")]
    [InlineData("//shop/item[1]*", "Book<note>signed</note>")] // inner XML, kept as text
    [InlineData("//shop/item^price", "")]                  // no such attribute
    [InlineData("//shop/price", "")]                       // a step that matches nothing
    [InlineData("//store/name", "")]                       // wrong root name
    public void QueryRules(string query, string expected)
    {
        // InnerText flattens markup, so the "*" case passes only if inner XML was inserted as
        // escaped text.
        Assert.Equal(expected, Fill("<r>[[" + query + "]]</r>").DocumentElement.InnerText);
    }

    [Theory]
    [InlineData("", "Help:")]
    [InlineData("HELP", "Help:")]
    [InlineData("in.xml src.xml", "Invalid parametrs count.")]
    [InlineData("none.xml src.xml out.xml", "Invalid path of input Xml.")]
    [InlineData("in.xml none.xml out.xml", "Invalid path of source Xml.")]
    public void HelpAndArgumentErrors(string args, string message)
    {
        File.WriteAllText(P("in.xml"), "<r>[[//shop/name]]</r>");
        // Splitting an empty string would give one empty argument, so it maps to zero arguments
        // instead.
        string[] a = args.Length == 0 ? new string[0] : args.Split(' ');
        for (int i = 0; i < a.Length; i++)
            if (a[i] != "HELP") a[i] = P(a[i]);
        Assert.Contains(message, Main(a));
        // Help and error cases must not create the output file.
        Assert.False(File.Exists(P("out.xml")));
    }
}
