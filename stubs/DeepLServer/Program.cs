// Stand-in for the DeepL translation service (its v2 API), which can't be reached from these machines.
// It answers the two calls the program makes, in DeepL's formats:
//   POST v2/translate   form fields text (one or more), source_lang, target_lang, glossary_id (DeepL.net's Translator)
//   POST v2/glossaries  JSON name, source_lang, target_lang, entries (CSV "source,target" lines), entries_format
// It does not translate: it applies the registered glossary's entries to the text and marks the result
// with the target language, e.g. "[JA] text". Glossaries are kept in memory while it runs.
// Usage: mono DeepLServer.exe PORT
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.Script.Serialization;

static class Program
{
    class Glossary { public string Name, Source, Target; public Dictionary<string, string> Entries = new Dictionary<string, string>(); }

    static readonly Dictionary<string, Glossary> Glossaries = new Dictionary<string, Glossary>();
    static readonly JavaScriptSerializer Json = new JavaScriptSerializer();

    static void Main(string[] args)
    {
        var listener = new HttpListener();
        listener.Prefixes.Add("http://127.0.0.1:" + int.Parse(args[0]) + "/");
        listener.Start();
        Console.WriteLine("DeepL stand-in listening on 127.0.0.1:" + args[0]);
        while (true)
        {
            var context = listener.GetContext();
            int status = 200;
            object answer;
            try
            {
                string body;
                using (var reader = new StreamReader(context.Request.InputStream, Encoding.UTF8)) body = reader.ReadToEnd();
                string path = context.Request.Url.AbsolutePath.TrimEnd('/');
                string auth = context.Request.Headers["Authorization"] ?? "";
                // Any value after the DeepL-Auth-Key prefix is accepted here, whereas DeepL
                // answers 403 for a key it does not know.
                if (!auth.StartsWith("DeepL-Auth-Key ")) { status = 403; answer = Message("Authorization failure"); }
                else if (context.Request.HttpMethod != "POST") { status = 405; answer = Message("Method not allowed"); }
                else if (path.EndsWith("/v2/translate")) answer = Translate(HttpUtility.ParseQueryString(body), ref status);
                else if (path.EndsWith("/v2/glossaries")) answer = CreateGlossary(Json.Deserialize<Dictionary<string, object>>(body), ref status);
                else { status = 404; answer = Message("Not found"); }
            }
            catch (Exception ex) { status = 400; answer = Message(ex.Message); }
            var bytes = Encoding.UTF8.GetBytes(Json.Serialize(answer));
            context.Response.StatusCode = status;
            context.Response.ContentType = "application/json; charset=utf-8";
            context.Response.OutputStream.Write(bytes, 0, bytes.Length);
            context.Response.Close();
        }
    }

    static object Message(string text) => new Dictionary<string, object> { { "message", text } };

    // "en-US" and "en" are the same language for a glossary.
    static string BaseLanguage(string code) => (code ?? "").Split('-')[0].ToLowerInvariant();

    static object Translate(System.Collections.Specialized.NameValueCollection form, ref int status)
    {
        string[] texts = form.GetValues("text");
        string source = form["source_lang"], target = form["target_lang"], glossaryId = form["glossary_id"];
        if (texts == null || string.IsNullOrEmpty(target)) { status = 400; return Message("Parameters text and target_lang are required"); }
        Glossary glossary = null;
        if (!string.IsNullOrEmpty(glossaryId))
        {
            if (!Glossaries.TryGetValue(glossaryId, out glossary)) { status = 404; return Message("Glossary not found"); }
            if (BaseLanguage(source) != glossary.Source || BaseLanguage(target) != glossary.Target)
            {
                status = 400;
                return Message("Glossary languages " + glossary.Source + "-" + glossary.Target + " do not match " + source + "-" + target);
            }
        }
        // detected_source_language only echoes source_lang in upper case and is "" without it,
        // whereas DeepL reports the language it detected.
        var translations = texts.Select(text => new Dictionary<string, object> {
            { "detected_source_language", string.IsNullOrEmpty(source) ? "" : source.ToUpperInvariant() },
            { "text", "[" + target.ToUpperInvariant() + "] " + ApplyGlossary(text, glossary) },
            { "billed_characters", text.Length } }).ToArray();
        return new Dictionary<string, object> { { "translations", translations } };
    }

    // Every source term is replaced by its target term in one pass, longer terms first.
    static string ApplyGlossary(string text, Glossary glossary)
    {
        if (glossary == null || glossary.Entries.Count == 0) return text;
        var pattern = string.Join("|", glossary.Entries.Keys.OrderByDescending(k => k.Length).Select(Regex.Escape));
        return Regex.Replace(text, pattern, m => glossary.Entries[m.Value]);
    }

    static object CreateGlossary(Dictionary<string, object> request, ref int status)
    {
        object name, source, target, entries, format;
        request.TryGetValue("name", out name);
        request.TryGetValue("source_lang", out source);
        request.TryGetValue("target_lang", out target);
        request.TryGetValue("entries", out entries);
        request.TryGetValue("entries_format", out format);
        // Only csv entries are accepted here, whereas DeepL's glossary endpoint also takes tsv.
        if (source == null || target == null || entries == null || (string)format != "csv")
        {
            status = 400;
            return Message("Parameters source_lang, target_lang, entries and entries_format csv are required");
        }
        var glossary = new Glossary { Name = (string)name, Source = BaseLanguage((string)source), Target = BaseLanguage((string)target) };
        foreach (var line in ((string)entries).Split('\n').Select(l => l.TrimEnd('\r')).Where(l => l.Length > 0))
        {
            int comma = line.IndexOf(',');
            if (comma <= 0 || comma == line.Length - 1) { status = 400; return Message("Bad glossary entry: " + line); }
            glossary.Entries[line.Substring(0, comma)] = line.Substring(comma + 1);
        }
        if (glossary.Entries.Count == 0) { status = 400; return Message("No glossary entries"); }
        string id = Guid.NewGuid().ToString();
        Glossaries[id] = glossary;
        status = 201;
        return new Dictionary<string, object> {
            { "glossary_id", id }, { "name", glossary.Name }, { "ready", true },
            { "source_lang", glossary.Source }, { "target_lang", glossary.Target },
            { "creation_time", DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ss.fffZ") }, { "entry_count", glossary.Entries.Count } };
    }
}
