// Stand-in for the law editor's remote servers: the easy-word (알기 쉬운 법령 용어) and drafting-standard index
// (조문 작성 기준) checks with their samples, the particle dictionary (user/checkDic), a law's maintenance
// opinions and related-law documents, the batch styling list and the job schedule, and the SNS sign-in page
// (a sign-in service: it signs no one in).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace LawServer
{
    partial class Routes
    {
        /// <summary>
        /// Registers editor handlers by path in CheckRoutes; each handler reads its request fields
        /// by name, filters the rows of the data set's and the store's tab-separated tables, and
        /// answers with the matching rows. A category of the drafting-standard index is keyed by
        /// its non-empty STEP_1..STEP_5 codes joined with "_". That key links a category to its
        /// samples, to the titles of the categories above it, and to the rows an insert replaces.
        /// CUSTOM_QUERY fragments are not run as queries: regular expressions pick out a "columns
        /// &gt; n" sum condition and DOC_TYPE = 'X' literals. Inserts and job runs are appended to
        /// store tables, and each append rewrites that table's whole file.
        /// </summary>
        const int Levels = 5;

        void CheckRoutes()
        {
            editor["law/getEasyWordCategory"] = EasyWordCategory;
            editor["law/getEasyWordList"] = EasyWordList;
            editor["law/getCheckIndexCategory"] = r => T(CheckCategories(r).Where(c => c["JOCONT_STEP"] == r["JOCONT_STEP"]));
            editor["law/getCheckIndexDescList"] = r => T(CheckCategories(r).Where(Condition(r["CUSTOM_QUERY"]))
                .Where(c => r["WORD_TITLE"] == "" || Enumerable.Range(1, Levels).Any(i => c["STEP_" + i + "_NM"].Contains(r["WORD_TITLE"]))));
            editor["law/getCheckIndexContentsList"] = CheckSamples;
            editor["test/insertCheckIndexCategory"] = InsertCheckCategory;
            editor["test/insertCheckIndexSample"] = r =>
            {
                var row = Codes(r);
                foreach (var k in new[] { "ARRANGE", "IDX_TITLE", "LAW_NAME", "DOC_TYPE", "LS_CLS_TYPE", "FILE_NAME", "SAMPE_CONTENS" }) row[k] = r[k];
                data.CheckSamples.Add(row);
                return T(Row("RESULT", "S"));
            };
            // The samples of a category and all below it.
            editor["test/deleteCheckIndexSample"] = r =>
            {
                var codes = Codes(r);
                int n = data.CheckSamples.Rows.RemoveAll(s => codes.All(kv => kv.Value == "" || Cell(s, kv.Key) == kv.Value));
                data.CheckSamples.Save();
                return T(Row("DELETED", n.ToString()));
            };
            // The reading of a character (a bracket and the like) that a particle is chosen for.
            editor["user/checkDic"] = r => T(data.Dic.Rows.Where(d => d["CH_VALUE"] == r["CH_VALUE"]).Select(d => Row("KR_VALUE", d["KR_VALUE"])));
            editor["law/getLmStsDescList"] = r =>
            {
                var law = data.InForce(r["LS_ID"]) ?? data.ByName(r["LS_NM"]);
                string id = law == null ? r["LS_ID"] : law["LS_ID"];
                return T(data.LmOpinions.Rows.Where(o => o["LS_ID"] == id).OrderByDescending(o => o["REG_DT_YMD"]).Select(o => new Dictionary<string, string>(o)));
            };
            editor["law/getRelLawDocList"] = RelLawDocs;
            editor["job/getStyledLicLawList"] = StyledLawList;
            editor["schedule/getClientJobCommandList"] = JobCommandList;
            editor["schedule/getJobExecuteResultList"] = JobRunList;
            editor["schedule/createJobExecute"] = r =>
            {
                var job = data.Jobs.Rows.FirstOrDefault(j => j["JOB_COMMAND_TYPE"] == r["JOB_COMMAND_TYPE"]);
                if (job == null) return T();
                var run = new Dictionary<string, string>
                {
                    ["JOB_REQUEST_CODE"] = data.JobRuns.NextSeq("JOB_REQUEST_CODE", 1).ToString(), ["JOB_COMMAND_TYPE"] = job["JOB_COMMAND_TYPE"],
                    ["TARGET_CHANNEL"] = Or(r["TARGET_CHANNEL"], job["TARGET_CHANNEL"]), ["START_DATE"] = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"),
                    ["END_DATE"] = "", ["STATUS"] = "REQUEST", ["USER_ID"] = LoggedUser(r)
                };
                data.JobRuns.Add(run);
                return T(Row("JOB_REQUEST_CODE", run["JOB_REQUEST_CODE"]));
            };
        }

        static string Cell(Dictionary<string, string> row, string key) { return row.ContainsKey(key) ? row[key] : ""; }

        // ---- easy words: rows of STEP_1..3 codes and names with the word's explanation (TEXT)
        Reply EasyWordCategory(Req r)
        {
            int step = int.TryParse(r["WORD_STEP"], out int s) && s >= 1 && s <= 3 ? s : 1;
            return T(data.EasyWords.Rows.Where(w => w["STEP_" + step + "_CD"] != "" && Enumerable.Range(1, step - 1).All(i => r["STEP_" + i + "_CD"] == "" || w["STEP_" + i + "_CD"] == r["STEP_" + i + "_CD"]))
                .GroupBy(w => w["STEP_" + step + "_CD"]).Select(g =>
                {
                    var row = Enumerable.Range(1, step).ToDictionary(i => "STEP_" + i + "_CD", i => g.First()["STEP_" + i + "_CD"]);
                    row["WORD_TITLE"] = g.First()["STEP_" + step + "_NM"];
                    return row;
                }));
        }

        Reply EasyWordList(Req r)
        {
            string word = r["WORD_TITLE"];
            return T(data.EasyWords.Rows.Where(w => Enumerable.Range(1, 3).All(i => r["STEP_" + i + "_CD"] == "" || w["STEP_" + i + "_CD"] == r["STEP_" + i + "_CD"])
                    && (word == "" || w["STEP_3_NM"].Contains(word) || w["TEXT"].Contains(word)))
                .Select(w => new Dictionary<string, string>
                {
                    ["STEP_1_CD"] = w["STEP_1_CD"], ["STEP_2_CD"] = w["STEP_2_CD"], ["STEP_3_CD"] = w["STEP_3_CD"],
                    ["STEP_1_NM"] = w["STEP_1_NM"], ["STEP_2_NM"] = w["STEP_2_NM"], ["STEP_3_NM"] = w["STEP_3_NM"],
                    ["LOC_LIST"] = "0", ["LOC_PARA"] = EasyLawRows(EasyLawKey(w)).IndexOf(w).ToString()
                }));
        }

        static string EasyLawKey(Dictionary<string, string> w) { return w["STEP_1_CD"] + (w["STEP_2_CD"] == "" ? "" : "_" + w["STEP_2_CD"]); }

        List<Dictionary<string, string>> EasyLawRows(string key) { return data.EasyWords.Rows.Where(w => EasyLawKey(w) == key).ToList(); }

        /// <summary>style/easylaw/hwp/easyLaw_{key}.hwp: the words of a category, one paragraph each (the order getEasyWordList's LOC_PARA counts).</summary>
        byte[] EasyLawDocument(string path)
        {
            var m = Regex.Match(path.Replace('\\', '/').TrimStart('/'), @"^style/easylaw/hwp/easyLaw_(.+)\.hwp$");
            var rows = m.Success ? EasyLawRows(m.Groups[1].Value) : new List<Dictionary<string, string>>();
            if (rows.Count == 0) return null;
            return Encoding.UTF8.GetBytes(string.Join("\r\n", rows.Select(w => Or(w["STEP_3_NM"], w["STEP_2_NM"]) + ": " + w["TEXT"])));
        }

        // ---- the drafting-standard index: categories (JOCONT_STEP, STEP_1..5_CD, STEP_TITLE) and their samples
        static Dictionary<string, string> Codes(Req r)
        {
            return Enumerable.Range(1, Levels).ToDictionary(i => "STEP_" + i + "_CD", i => r["STEP_" + i + "_CD"]);
        }

        static string CodePath(Dictionary<string, string> row)
        {
            return string.Join("_", Enumerable.Range(1, Levels).Select(i => Cell(row, "STEP_" + i + "_CD")).Where(c => c != ""));
        }

        Reply InsertCheckCategory(Req r)
        {
            var row = Codes(r);
            int step = int.Parse(Or(r["JOCONT_STEP"], "1"));
            for (int i = step + 1; i <= Levels; i++) row["STEP_" + i + "_CD"] = "";
            data.CheckCategories.Rows.RemoveAll(c => CodePath(c) == CodePath(row));
            row["JOCONT_STEP"] = step.ToString();
            row["STEP_TITLE"] = r["STEP_TITLE"]; row["LOC_LIST"] = r["LOC_LIST"]; row["LOC_PARA"] = r["LOC_PARA"];
            row["REG_DATE"] = DateTime.Now.ToString("yyyy-MM-dd");
            data.CheckCategories.Add(row);
            return T(Row("RESULT", "S"));
        }

        /// <summary>The categories under the codes asked for, with their path's titles and their samples counted by document type.</summary>
        IEnumerable<Dictionary<string, string>> CheckCategories(Req r)
        {
            var asked = Codes(r);
            var byPath = data.CheckCategories.Rows.GroupBy(CodePath).ToDictionary(g => g.Key, g => g.Last());
            foreach (var c in data.CheckCategories.Rows.Where(c => asked.All(kv => kv.Value == "" || Cell(c, kv.Key) == kv.Value)))
            {
                var row = new Dictionary<string, string>(c);
                string path = "";
                for (int i = 1; i <= Levels; i++)
                {
                    string code = Cell(c, "STEP_" + i + "_CD");
                    path += (i > 1 && code != "" ? "_" : "") + code;
                    row["STEP_" + i + "_CD"] = code;
                    row["STEP_" + i + "_NM"] = code != "" && byPath.ContainsKey(path) ? byPath[path]["STEP_TITLE"] : "";
                }
                var samples = data.CheckSamples.Rows.Where(s => CodePath(s) == CodePath(c)).ToList();
                foreach (var type in new[] { "BODY", "AD", "AT", "FM", "ETC" })
                    row["SAMPLE_" + type + "_COUNT"] = samples.Count(s => Cell(s, "DOC_TYPE") == (type == "BODY" ? "" : type)).ToString();
                row["REG_DATE_DESC"] = Cell(c, "REG_DATE");
                yield return row;
            }
        }

        /// <summary>The condition a CUSTOM_QUERY fragment sets: " AND IC.SAMPLE_AD_COUNT > 0" (a sum of such counts), or " AND IC.JOCONT_STEP > 2".</summary>
        static Func<Dictionary<string, string>, bool> Condition(string query)
        {
            var m = Regex.Match(query, @"((?:IC\.)?[A-Z_]+(?:\s*\+\s*(?:IC\.)?[A-Z_]+)*)\s*>\s*(\d+)");
            if (!m.Success) return c => true;
            var columns = m.Groups[1].Value.Split('+').Select(x => x.Trim().Replace("IC.", "")).ToList();
            int min = int.Parse(m.Groups[2].Value);
            return c => columns.Sum(col => int.TryParse(Cell(c, col), out int n) ? n : 0) > min;
        }

        /// <summary>The samples of one category, of the document types the CUSTOM_QUERY names (DOC_TYPE = 'AD', or none for the body), in their order.</summary>
        Reply CheckSamples(Req r)
        {
            string path = CodePath(Codes(r)), query = r["CUSTOM_QUERY"];
            var types = Regex.Matches(query, @"DOC_TYPE\s*=\s*'(\w*)'").Cast<Match>().Select(m => m.Groups[1].Value).ToList();
            if (query.Contains("DOC_TYPE ||")) types.Add("");
            return T(data.CheckSamples.Rows.Where(s => CodePath(s) == path && (types.Count == 0 || types.Contains(Cell(s, "DOC_TYPE"))))
                .OrderBy(s => int.TryParse(Cell(s, "ARRANGE"), out int n) ? n : 0)
                .Select(s => new[] { "LAW_NAME", "IDX_TITLE", "DOC_TYPE", "LS_CLS_TYPE", "SAMPE_CONTENS", "FILE_NAME", "ARRANGE" }.ToDictionary(k => k, k => Cell(s, k))));
        }

        // ---- related-law documents: style/relindex/{ministry}/{law name}.hwp
        Reply RelLawDocs(Req r)
        {
            var law = data.InForce(r["LS_ID"]);
            if (law == null) return T();
            return T(Entries("style/relindex").Where(d => Entries("style/relindex/" + Path.GetFileName(d)).Any(f => Path.GetFileName(f) == law["LS_NM"] + ".hwp"))
                .Select(d => new Dictionary<string, string> { ["DEPT_DESC"] = Path.GetFileName(d), ["FILE_NAME"] = law["LS_NM"], ["CPT_OFI_NM"] = data.Org(law["ORG_CD"])["ORG_NM"] }));
        }

        // ---- batch styling: law versions with what of them is styled on the server
        Reply StyledLawList(Req r)
        {
            string from = Day(r["FROM_DATE"]), to = Day(r["TO_DATE"]), dateField = r["IN_YD_TYPE"] == "EF_YD" ? "EF_YD" : "ANC_YD";
            var rows = new List<Dictionary<string, string>>();
            foreach (var l in data.Laws.Where(l => l["KIND"] == "lsi" && (r["LS_CLS_NM"] == "" || r["LS_CLS_NM"].Split('/').Contains(l.ShortClsNm))
                && Data.Norm(l["LS_NM"]).Contains(Data.Norm(r["LAW_NAME"])) && InRange(l[dateField], from, to)).OrderBy(l => l["LS_NM"]).ThenBy(l => l["EF_YD"]))
            {
                var marks = data.Styled.Rows.Where(s => s["LSI_SEQ"] == l["LSI_SEQ"]).ToList();
                Func<string, string> flag = f => marks.Where(s => s["FIELD"] == f).Select(s => s["VALUE"]).LastOrDefault() ?? "N";
                var part = marks.LastOrDefault(s => s["FIELD"] == "OBJCT_PART_INDEX_DESC");
                var row = new Dictionary<string, string>
                {
                    ["LS_ID"] = l["LS_ID"], ["LSI_SEQ"] = l["LSI_SEQ"], ["EF_YD"] = l["EF_YD"], ["LS_NM"] = l["LS_NM"], ["ANC_INFO"] = data.LawRow(l)["ANC_INFO"],
                    ["ANC_YD_DESC"] = Data.View(l["ANC_YD"]), ["EF_YD_DESC"] = Data.View(l["EF_YD"]),
                    ["STYLED_PLAN_SAVE_YN"] = flag("STYLED_PLAN_SAVE_YN"), ["STYLED_PG_SAVE_YN"] = flag("STYLED_PG_SAVE_YN"), ["STYLED_FILE_SAVE_YN"] = flag("STYLED_FILE_SAVE_YN"),
                    ["OBJCT_PART_DEVIDE_YN"] = part == null ? "N" : part["VALUE"] == "" ? "S" : "Y",
                    ["JOB_DATE_DESC"] = marks.Select(s => Cell(s, "REG_DATE")).LastOrDefault() ?? "", ["DOWNLOAD_URL"] = l.FilePath
                };
                if (new[] { "STYLED_PLAN_SAVE_YN", "STYLED_PG_SAVE_YN", "STYLED_FILE_SAVE_YN", "OBJCT_PART_DEVIDE_YN" }.All(k => r[k] == "" || row[k] == r[k])) rows.Add(row);
            }
            return T(rows);
        }

        /// <summary>A day as yyyyMMdd from a date the client wrote in its own culture's format.</summary>
        static string Day(string s)
        {
            DateTime d;
            if (s == "") return "";
            if (DateTime.TryParse(s, CultureInfo.GetCultureInfo("ko-KR"), DateTimeStyles.None, out d) || DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, out d))
                return d.ToString("yyyyMMdd");
            string digits = new string(s.Where(char.IsDigit).ToArray());
            return digits.Length >= 8 ? digits.Substring(0, 8) : digits;
        }

        // ---- the job schedule: commands (data/jobs.tsv) and their runs
        /// <summary>The commands of a channel, each with its last run (date and status) and the next time its plan fires.</summary>
        Reply JobCommandList(Req r)
        {
            return T(data.Jobs.Rows.Where(j => r["TARGET_CHANNEL"] == "" || j["TARGET_CHANNEL"] == r["TARGET_CHANNEL"]).Select(j =>
            {
                var last = data.JobRuns.Rows.Where(run => run["JOB_COMMAND_TYPE"] == j["JOB_COMMAND_TYPE"]).OrderByDescending(run => run["START_DATE"]).FirstOrDefault();
                var row = new Dictionary<string, string>(j);
                row["LAST_EXECUTE_DATE"] = last == null ? "" : last["START_DATE"];
                row["STATUS"] = row["STATUS_DESC"] = last == null ? "" : last["STATUS"];
                row["USE_YN"] = "Y";
                row["NEXT_EXECUTE_DATE"] = "";
                // A daily plan (a fixed hour and minute, every day of every month): today at that time, or tomorrow once it has passed.
                if (int.TryParse(j["PLAN_SCHEDULE_HOURS"], out int h) && int.TryParse(j["PLAN_SCHEDULE_MINUTES"], out int m) && j["PLAN_SCHEDULE_DAYOFMONTH"] == "*" && j["PLAN_SCHEDULE_MONTH"] == "*")
                {
                    var next = DateTime.Today.AddHours(h).AddMinutes(m);
                    row["NEXT_EXECUTE_DATE"] = (next <= DateTime.Now ? next.AddDays(1) : next).ToString("yyyy-MM-dd HH:mm:ss");
                }
                return row;
            }));
        }

        Reply JobRunList(Req r)
        {
            return T(data.JobRuns.Rows.Where(run => (r["JOB_COMMAND_TYPE"] == "" || run["JOB_COMMAND_TYPE"] == r["JOB_COMMAND_TYPE"])
                    && (r["TARGET_CHANNEL"] == "" || run["TARGET_CHANNEL"] == r["TARGET_CHANNEL"]) && (r["STATUS"] == "" || run["STATUS"] == r["STATUS"])
                    && InRange(run["START_DATE"].Replace("-", "").Substring(0, 8), Day(r["FROM_DATE"]), Day(r["TO_DATE"])))
                .OrderByDescending(run => run["START_DATE"]).Select(run =>
                {
                    var row = new Dictionary<string, string>(data.Jobs.Rows.First(j => j["JOB_COMMAND_TYPE"] == run["JOB_COMMAND_TYPE"]));
                    foreach (var kv in run) row[kv.Key] = kv.Value;
                    return row;
                }));
        }

        /// <summary>The SNS sign-in frame: sign-in services are not stood in for, so it offers none and calls back no one.</summary>
        static Reply SnsLoginFrame()
        {
            return Reply.Text("<html><body><p>SNS 로그인을 제공하지 않습니다.</p></body></html>", "text/html; charset=utf-8");
        }
    }
}
