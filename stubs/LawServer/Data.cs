// Stand-in for the law editor's remote servers: the data set (plain files in data/: laws with their
// versions, texts, 부칙, attachments, reasons and amendment texts; organisations; users; polls; reference PDFs) and
// the store the server writes (uploaded files, drafts, reports, poll answers, logs, law linkages).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Xml.Linq;

namespace LawServer
{
    /// <summary>A tab-separated file with a header line; \t, \n and \\ in values are escaped.</summary>
    class Table
    {
        public readonly string File;
        public readonly List<Dictionary<string, string>> Rows = new List<Dictionary<string, string>>();

        public Table(string file)
        {
            File = file;
            if (!System.IO.File.Exists(file)) return;
            var lines = System.IO.File.ReadAllLines(file, Encoding.UTF8);
            if (lines.Length == 0) return;
            var head = lines[0].Split('\t');
            foreach (var line in lines.Skip(1).Where(l => l.Length > 0))
            {
                var cells = line.Split('\t');
                var row = new Dictionary<string, string>();
                for (int i = 0; i < head.Length; i++) row[head[i]] = i < cells.Length ? Unescape(cells[i]) : "";
                Rows.Add(row);
            }
        }

        public void Add(Dictionary<string, string> row) { Rows.Add(row); Save(); }

        public void Save()
        {
            var head = Rows.SelectMany(r => r.Keys).Distinct().ToList();
            var sb = new StringBuilder(string.Join("\t", head)).Append('\n');
            foreach (var r in Rows)
                sb.Append(string.Join("\t", head.Select(h => Escape(r.ContainsKey(h) ? r[h] : "")))).Append('\n');
            System.IO.File.WriteAllText(File, sb.ToString(), new UTF8Encoding(false));
        }

        public int NextSeq(string column, int first)
        {
            return Rows.Select(r => int.TryParse(r.ContainsKey(column) ? r[column] : "", out int n) ? n : 0).DefaultIfEmpty(first - 1).Max() + 1;
        }

        static string Escape(string s) { return (s ?? "").Replace("\\", "\\\\").Replace("\t", "\\t").Replace("\r", "").Replace("\n", "\\n"); }

        static string Unescape(string s)
        {
            var sb = new StringBuilder();
            for (int i = 0; i < s.Length; i++)
            {
                if (s[i] == '\\' && i + 1 < s.Length)
                {
                    char c = s[++i];
                    sb.Append(c == 't' ? '\t' : c == 'n' ? '\n' : c);
                }
                else sb.Append(s[i]);
            }
            return sb.ToString();
        }
    }

    /// <summary>One article (조): its number as written (제3조, 제3조의2), its title and its lines.</summary>
    class Article
    {
        public string No, Title;
        public List<string> Lines = new List<string>();
        public bool Deleted { get { return Lines[0].Contains(" 삭제"); } }
        public string Text { get { return string.Join("\n", Lines); } }

        static readonly Regex Below = new Regex(@"^제\d+조(?:의\d+)?(?:제(\d+)항)?(?:제(\d+)호(?:의(\d+))?)?(?:([가-힣])목)?");

        /// <summary>Whether the article holds the 항, 호 and 목 a citation names ("제3조제2항제1호가목"): a 항 is a line that begins
        /// with its circled number (the first after the heading), a 호 one that begins "N." or "N의M." within it, a 목 "가." within that.</summary>
        public bool Has(string cited)
        {
            var m = Below.Match(cited.Replace(" ", ""));
            var lines = Lines.Select((l, i) => i == 0 ? Regex.Replace(l, @"^제\d+조(?:의\d+)?(?:\([^)]*\))?\s*", "") : l.Trim()).ToList();
            var marks = new[] { m.Groups[1].Success ? ((char)('①' + int.Parse(m.Groups[1].Value) - 1)).ToString() : null,
                m.Groups[2].Success ? m.Groups[2].Value + (m.Groups[3].Success ? "의" + m.Groups[3].Value : "") + "." : null, m.Groups[4].Success ? m.Groups[4].Value + "." : null };
            var levels = new Func<string, bool>[] { l => l.Length > 0 && l[0] >= '①' && l[0] <= '⑳', l => Regex.IsMatch(l, @"^\d+(의\d+)?\."), l => Regex.IsMatch(l, @"^[가-힣]\.") };
            for (int k = 0; k < 3; k++)
            {
                if (marks[k] == null) continue;
                int at = lines.FindIndex(l => l.StartsWith(marks[k]));
                if (at < 0) return false;
                // the lines under it: to the next of its level or above
                int end = lines.FindIndex(at + 1, l => levels.Take(k + 1).Any(f => f(l)));
                lines = lines.GetRange(at, (end < 0 ? lines.Count : end) - at);
            }
            return true;
        }
    }

    /// <summary>One version of a law, as a row of laws.tsv with its text from text/{LSI_SEQ}.txt.</summary>
    class Law
    {
        static readonly Regex ArticleStart = new Regex(@"^(제\d+조(?:의\d+)?)(?:\(([^)]*)\))?");
        public Dictionary<string, string> Row;
        public List<Article> Articles = new List<Article>();
        public List<string> Addenda = new List<string>();   // one entry per 부칙

        public string this[string key] { get { return Row.ContainsKey(key) ? Row[key] : ""; } }

        /// <summary>The kind by the name the program reads it under (018 LawTypeDataUtil: a ministry's 문화체육관광부령 is a 부령);
        /// LS_CLS_NM is the full name, which goes where a number is printed (부칙 headers, 공포정보, the gazette).</summary>
        public string ShortClsNm { get { return this["LS_CLS_NM"].EndsWith("부령") ? "부령" : this["LS_CLS_NM"]; } }

        public Law(Dictionary<string, string> row, string textFile)
        {
            Row = row;
            if (!File.Exists(textFile)) return;
            foreach (var line in File.ReadAllLines(textFile, Encoding.UTF8).Where(l => l.Trim().Length > 0))
            {
                var m = ArticleStart.Match(line);
                if (line.StartsWith("부칙")) Addenda.Add(line);
                else if (Addenda.Count > 0) Addenda[Addenda.Count - 1] += "\n" + line;
                else if (m.Success) Articles.Add(new Article { No = m.Groups[1].Value, Title = m.Groups[2].Value, Lines = { line } });
                else if (Articles.Count > 0) Articles[Articles.Count - 1].Lines.Add(line);
            }
        }

        public Article Find(string joNo)
        {
            var m = ArticleStart.Match(joNo.Replace(" ", ""));
            return m.Success ? Articles.FirstOrDefault(a => a.No == m.Groups[1].Value) : null;
        }

        public string FilePath { get { return string.Format("original/{0}/BODY/{1}_{2}_{3}.xml", this["KIND"], this["LS_ID"], this["LSI_SEQ"], this["EF_YD"]); } }

        /// <summary>The body as law.go.kr's law XML (법령/조문/조문단위, 항/호/목 with their 내용), or AdmRulService for rules.</summary>
        public string ToXml()
        {
            if (this["KIND"] == "adm")
                return new XDocument(new XElement("AdmRulService",
                    new XElement("행정규칙기본정보", new XElement("행정규칙명", this["LS_NM"]), new XElement("행정규칙종류", this["LS_CLS_NM"]),
                        new XElement("발령일자", this["ANC_YD"]), new XElement("발령번호", this["ANC_NO"]), new XElement("시행일자", this["EF_YD"])),
                    Articles.Select(a => new XElement("조문내용", a.Text)),
                    new XElement("부칙", Addenda.Select(a => new XElement("부칙내용", a))))).Declaration("UTF-8");
            return new XDocument(new XElement("법령", new XAttribute("법령키", this["LS_ID"] + this["EF_YD"]),
                new XElement("기본정보", new XElement("법령ID", this["LS_ID"]), new XElement("공포일자", this["ANC_YD"]), new XElement("공포번호", this["ANC_NO"]),
                    new XElement("법종구분", new XAttribute("법종구분코드", this["LS_CLS_CD"]), ShortClsNm),
                    new XElement("법령명_한글", this["LS_NM"]), new XElement("법령명_한자", this["LS_NM"]),
                    new XElement("시행일자", this["EF_YD"]), new XElement("제개정구분", this["RR_CLS_NM"])),
                new XElement("조문", Articles.Select(ArticleXml)),
                new XElement("부칙", Addenda.Select(a => new XElement("부칙단위", new XElement("부칙내용", a)))))).Declaration("UTF-8");
        }

        static XElement ArticleXml(Article a)
        {
            var unit = new XElement("조문단위", new XElement("조문내용", a.Lines[0]));
            XElement hang = null, ho = null;
            foreach (var line in a.Lines.Skip(1))
            {
                char c = line[0];
                if (c >= '①' && c <= '⑳') unit.Add(hang = new XElement("항", new XElement("항내용", line)));
                else if (char.IsDigit(c)) (hang ?? unit).Add(ho = new XElement("호", new XElement("호내용", line)));
                else (ho ?? hang ?? unit).Add(new XElement("목", new XElement("목내용", line)));
            }
            return unit;
        }
    }

    static class XDocumentExtensions
    {
        public static string Declaration(this XDocument d, string encoding)
        {
            return "<?xml version=\"1.0\" encoding=\"" + encoding + "\"?>\n" + d.ToString();
        }
    }

    /// <summary>The data set and the store.</summary>
    class Data
    {
        public readonly string DataDir, StoreDir;
        public readonly List<Law> Laws;
        public readonly Table Orgs, Users, Polls, Attachments, EasyWords, Dic, LmOpinions, Jobs, Revisions, Guides;
        public readonly Table Drafts, Reports, PollAnswers, Logins, Log, Links, OrgReps, Styled, Gwanbo, CheckCategories, CheckSamples, JobRuns, Linkages;

        public Data(string dataDir, string storeDir)
        {
            DataDir = dataDir; StoreDir = storeDir;
            Directory.CreateDirectory(Path.Combine(storeDir, "files"));
            Laws = new Table(Path.Combine(dataDir, "laws.tsv")).Rows
                .Select(r => new Law(r, Path.Combine(dataDir, "text", r["LSI_SEQ"] + ".txt"))).ToList();
            Orgs = new Table(Path.Combine(dataDir, "orgs.tsv"));
            Users = new Table(Path.Combine(dataDir, "users.tsv"));
            Polls = new Table(Path.Combine(dataDir, "polls.tsv"));
            Attachments = new Table(Path.Combine(dataDir, "attachments.tsv"));
            EasyWords = new Table(Path.Combine(dataDir, "easy_words.tsv"));
            Dic = new Table(Path.Combine(dataDir, "dic.tsv"));
            LmOpinions = new Table(Path.Combine(dataDir, "lm_opinions.tsv"));
            Jobs = new Table(Path.Combine(dataDir, "jobs.tsv"));
            Revisions = new Table(Path.Combine(dataDir, "revisions.tsv"));
            Guides = new Table(Path.Combine(dataDir, "guides.tsv"));
            Drafts = Store("drafts.tsv"); Reports = Store("error_reports.tsv"); PollAnswers = Store("poll_answers.tsv");
            Logins = Store("logins.tsv"); Log = Store("usage_log.tsv"); Links = Store("link_tokens.tsv");
            OrgReps = Store("org_rep_desc.tsv"); Styled = Store("styled.tsv"); Gwanbo = Store("gwanbo.tsv");
            CheckCategories = Store("check_index_category.tsv"); CheckSamples = Store("check_index_sample.tsv"); JobRuns = Store("job_runs.tsv");
            Linkages = Store("law_linkage.tsv");
        }

        /// <summary>A table the server writes; a data file of the same name is its first content.</summary>
        Table Store(string name)
        {
            string file = Path.Combine(StoreDir, name), seed = Path.Combine(DataDir, name);
            if (!File.Exists(file) && File.Exists(seed)) File.Copy(seed, file);
            return new Table(file);
        }

        public static string Today { get { return DateTime.Now.ToString("yyyyMMdd"); } }

        /// <summary>The version in force on a day: the latest whose EF_YD is not after it (else the first).</summary>
        public Law InForce(string lsId, string day = null)
        {
            var versions = Laws.Where(l => l["LS_ID"] == lsId).OrderBy(l => l["EF_YD"]).ToList();
            return versions.LastOrDefault(l => string.CompareOrdinal(l["EF_YD"], day ?? Today) <= 0) ?? versions.FirstOrDefault();
        }

        public IEnumerable<Law> Current(string kind = null)
        {
            return Laws.Where(l => kind == null || l["KIND"] == kind).Select(l => l["LS_ID"]).Distinct().Select(id => InForce(id));
        }

        public static string Norm(string name) { return (name ?? "").Replace(" ", ""); }

        public Law ByName(string name, string kind = null)
        {
            return Current(kind).FirstOrDefault(l => Norm(l["LS_NM"]) == Norm(name));
        }

        public Law BySeq(string lsiSeq) { return Laws.FirstOrDefault(l => l["LSI_SEQ"] == lsiSeq); }

        public Dictionary<string, string> Org(string orgCd)
        {
            return Orgs.Rows.FirstOrDefault(o => o["ORG_CD"] == orgCd) ?? new Dictionary<string, string> { ["ORG_CD"] = orgCd, ["ORG_NM"] = "", ["UP_ORG_CD"] = "", ["ORG_TYPE"] = "" };
        }

        /// <summary>A law version as the list rows of the law/select* calls.</summary>
        public Dictionary<string, string> LawRow(Law l)
        {
            var org = Org(l["ORG_CD"]);
            var dpt = Org(l["DPT_CD"]);
            string styled = Styled.Rows.Where(s => s["LSI_SEQ"] == l["LSI_SEQ"] && s["FIELD"] == "STYLED_PLAN_SAVE_YN").Select(s => s["VALUE"]).LastOrDefault();
            return new Dictionary<string, string>
            {
                ["LS_ID"] = l["LS_ID"], ["LSI_SEQ"] = l["LSI_SEQ"], ["LS_NM"] = l["LS_NM"], ["LS_NM_KO"] = l["LS_NM"],
                ["LS_CLS_NM"] = l.ShortClsNm, ["LS_CLS_NM_FULL"] = l["LS_CLS_NM"], ["LS_CLS_CD"] = l["LS_CLS_CD"],
                ["ANC_NO"] = l["ANC_NO"], ["ANC_NO_DESC"] = l["ANC_NO"],
                ["ANC_YD"] = l["ANC_YD"], ["ANC_YD_VIEW"] = View(l["ANC_YD"]),
                ["EF_YD"] = l["EF_YD"], ["EF_YD_VIEW"] = View(l["EF_YD"]),
                ["EF_TYPE"] = string.CompareOrdinal(l["EF_YD"], Today) > 0 ? "Y" : "N",
                ["RR_CLS_NM"] = l["RR_CLS_NM"], ["CPT_OFI_CD"] = l["ORG_CD"], ["CPT_OFI_NM"] = org["ORG_NM"],
                ["CPT_DPT_CD"] = l["DPT_CD"], ["CPT_DPT_NM"] = dpt["ORG_NM"], ["FILE_PATH"] = l.FilePath,
                ["ANC_INFO"] = string.Format("{0} 제{1}호,{2},{3}", l["LS_CLS_NM"], l["ANC_NO"], View(l["ANC_YD"]), l["RR_CLS_NM"]),
                ["STYLED_PLAN_SAVE_YN"] = styled ?? "N", ["LAW_TYPE"] = l["KIND"],
                ["STYLED_PG_SAVE_YN"] = Styled.Rows.Where(s => s["LSI_SEQ"] == l["LSI_SEQ"] && s["FIELD"] == "STYLED_PG_SAVE_YN").Select(s => s["VALUE"]).LastOrDefault() ?? "Y"
            };
        }

        public static string View(string yd) { return yd.Length == 8 ? yd.Substring(0, 4) + "." + yd.Substring(4, 2) + "." + yd.Substring(6, 2) : yd; }

        /// <summary>법령 / 행정규칙 / 자치법규, the link type of a law's kind.</summary>
        public static string LinkType(Law l) { return l["KIND"] == "adm" ? "행정규칙" : l["KIND"] == "ord" ? "자치법규" : "법령"; }

        /// <summary>The law, its decree and its rule: the family of names a law's name belongs to.</summary>
        public List<Law> Family(string name)
        {
            string stem = Norm(name).Replace("시행령", "").Replace("시행규칙", "");
            return Current("lsi").Where(l => Norm(l["LS_NM"]).Replace("시행령", "").Replace("시행규칙", "") == stem)
                .OrderBy(l => Norm(l["LS_NM"]).Length).ToList();
        }

        /// <summary>A server path (a/b/c or /a/b/c, either slash) in the file store.</summary>
        public string StoreFile(string path)
        {
            return Path.Combine(StoreDir, "files", path.Replace('\\', '/').TrimStart('/'));
        }

        /// <summary>The same path among the files the data set brings (data/files), which the store's own come before.</summary>
        public string DataFile(string path)
        {
            return Path.Combine(DataDir, "files", path.Replace('\\', '/').TrimStart('/'));
        }
    }
}
