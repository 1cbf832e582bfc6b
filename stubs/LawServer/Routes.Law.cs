// Stand-in for the law editor's remote servers: law search and lookups (law/*), reference checks
// (find/*), detail search (search/*) and law.go.kr's lawService.do, all computed over the data set.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace LawServer
{
    partial class Routes
    {
        const int PageSize = 20;
        static readonly string[] Kinds = { "lsi", "adm", "ord" };
        static readonly Dictionary<string, string> KindOf = new Dictionary<string, string>
        {
            ["Law"] = "lsi", ["Lsi"] = "lsi", ["Ls"] = "lsi", ["Admrul"] = "adm", ["Ordin"] = "ord"
        };

        void LawRoutes()
        {
            // search by type and name, with paging
            editor["law/selectLaw"] = r => T(Search(r, "lsi"));
            editor["law/selectAdmrul"] = r => T(Search(r, "adm"));
            editor["law/selectOrdin"] = r => T(Search(r, "ord"));
            foreach (var k in KindOf)
            {
                string kind = k.Value;
                // the laws whose name holds the words asked for (타법개정 추가's search)
                editor["law/select" + k.Key + "ByName"] = r => T(data.Current(kind)
                    .Where(l => Data.Norm(l["LS_NM"]).Contains(Data.Norm(r["LAW_NAME"])) && (r["LS_ID"] == "" || l["LS_ID"] == r["LS_ID"])
                        && (r["LS_CLS_NM"] == "" || r["LS_CLS_NM"].Split('/').Contains(l.ShortClsNm))).Select(data.LawRow));
                editor["law/select" + k.Key + "Law_lsnm"] = r => T(data.Current(kind).Where(l => Data.Norm(l["LS_NM"]) == Data.Norm(r["LS_NM"])).Select(data.LawRow));
                editor["law/select" + k.Key + "Law_efyd"] = r =>
                {
                    var now = data.ByName(Or(r["LAW_NAME"], r["LS_NM"]), kind);
                    var then = now == null ? null : data.InForce(now["LS_ID"], Or(r["ANC_YD"], null));
                    return T(then == null ? null : data.LawRow(then));
                };
                editor["law/select" + k.Key + "TelList"] = r => T(Versions(r["LS_ID"]).Take(1).Select(l => new Dictionary<string, string>
                    { ["ORG_NM"] = data.Org(l["ORG_CD"])["ORG_NM"], ["DPT_NM"] = data.Org(l["DPT_CD"])["ORG_NM"], ["TEL_NO"] = data.Org(l["DPT_CD"])["TEL_NO"] }));
                // The 부칙 of the law in force, oldest first, each with the kinds of the version it came with (its heading's
                // 공포번호): all of them as the 부칙 history asks (no FETCH_ALL_YN) and 종전부칙 전체 (Y), the last alone
                // as 종전부칙 최근 asks (an empty FETCH_ALL_YN).
                editor["law/select" + k.Key + "ArBodyList"] = r =>
                {
                    var law = r["LS_ID"] != "" ? data.InForce(r["LS_ID"]) : data.ByName(r["LAW_NAME"], kind);
                    if (law == null) return T();
                    var adds = law.Addenda.AsEnumerable();
                    if (r.Json["FETCH_ALL_YN"] != null && r["FETCH_ALL_YN"] != "Y") adds = adds.Skip(Math.Max(0, law.Addenda.Count - 1));
                    return T(adds.Select(a =>
                    {
                        var own = Versions(law["LS_ID"]).FirstOrDefault(l => a.Split('\n')[0].Contains("제" + l["ANC_NO"] + "호")) ?? law;
                        return new Dictionary<string, string> { ["AR_CTS"] = a, ["LS_CLS_NM"] = own["LS_CLS_NM"], ["RR_CLS_NM"] = own["RR_CLS_NM"], ["LS_ID"] = law["LS_ID"] };
                    }));
                };
                // Every 부칙 of the version asked for (its text holds them all), as ArBodyList with FETCH_ALL_YN gives them.
                editor["law/SelectAR" + k.Key + "List"] = r => T(Versions(r["LS_ID"]).Where(l => r["LSI_SEQ"] == "" || l["LSI_SEQ"] == r["LSI_SEQ"]).Take(1)
                    .SelectMany(l => l.Addenda.Select(a => Addendum(l, a))));
                editor["law/selectAR" + k.Key + "_one"] = r => T(Versions(r["LS_ID"]).Where(l => l["ANC_NO"] == r["ANC_NO"] || l["LSI_SEQ"] == r["LSI_SEQ"]).Take(1).Select(Addendum));
                editor["law/getADAncRevType" + k.Key] = r => T(Versions(r["LS_ID"]).Where(l => l["ANC_NO"] == r["ANC_NO"] || l["ANC_YD"] == r["ANC_YD"]).Take(1).Select(l => Row("RR_CLS_NM", l["RR_CLS_NM"])));
                editor["law/update" + k.Key + "SytledHwp"] = r =>
                {
                    data.Styled.Add(new Dictionary<string, string> { ["LS_ID"] = r["LS_ID"], ["LSI_SEQ"] = r["LSI_SEQ"], ["EF_YD"] = r["EF_YD"], ["FIELD"] = r["UPDATE_FILED_NAME"], ["VALUE"] = r["UPDATE_VALUE"],
                        ["REG_DATE"] = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") });
                    return T(Row("RESULT", "S"));
                };
                editor["law/selectBefore" + k.Key + "_downloadUrl"] = r => T(Versions(r["LS_ID"]).Where(l => string.CompareOrdinal(l["EF_YD"], r["ANC_YD"]) < 0).Take(1).Select(l => Row("DOWNLOAD_URL", l.FilePath)));
                editor["law/get" + k.Key + "Rvsdoc"] = r => T(Versions(r["LS_ID"]).Where(l => l["LSI_SEQ"] == r["LSI_SEQ"]).Select(l => Row("RVS_DOC", Changes(l))));
            }
            editor["law/selectLawInfo"] = r => T(Versions(r["LS_ID"]).Where(l => r["LSI_SEQ"] == "" || l["LSI_SEQ"] == r["LSI_SEQ"]).Take(1).Select(data.LawRow));
            editor["law/getLawLicFilePath"] = r => T(data.Laws.Where(l => l["LSI_SEQ"] == r["LSI_SEQ"]).Select(l => Row("FILE_PATH", l.FilePath)));
            editor["law/selectLawHistory"] = r => T(Versions(r["LS_ID"]).Select(l => { var row = data.LawRow(l); row["LAW_LS_CLS_NM"] = l["LS_CLS_NM"]; return row; }));
            editor["law/getLsiAllAncList"] = r => T(Versions(r["LS_ID"]).Select(l => Row("ANC_NO", l["ANC_NO"])));
            editor["law/getPlanARAncNoList"] = editor["law/getLsiAllAncList"];
            editor["law/findLawTypeInLsid"] = r => T(Versions(r["LS_ID"]).Take(1).Select(l => Row("LAW_TYPE", l["KIND"])));
            // FILE_PATH_BEFORE is the earlier file's path for test data, LE_SEVER_PATH (the file on the server) for the rest (022 uKlawSearchEdit.AtAndFmAdd).
            editor["law/selectLawByl"] = r => T(data.Attachments.Rows.Where(a => a["LSI_SEQ"] == Or(r["LSI_SEQ"], data.InForce(r["LS_ID"])?["LSI_SEQ"])).Select(a => new Dictionary<string, string>
            {
                ["BYL_NO"] = BylNo(a["BYL_NO"]), ["BYL_CLS_NM"] = a["BYL_CLS_NM"], ["BYL_NM"] = a["BYL_NM"], ["BYL_TABLE_YN"] = a["BYL_TABLE_YN"],
                ["FILE_PATH"] = "original/byl/" + a["FILE_NAME"], ["FILE_PATH_BEFORE"] = "original/byl/" + a["FILE_NAME"],
                ["LE_SEVER_PATH"] = "original/byl/" + a["FILE_NAME"], ["ORI_DOC_YN"] = "Y"
            }));
            editor["law/selectLawLinkType"] = r => T(data.Current().Where(l => Data.Norm(l["LS_NM"]) == Data.Norm(r["LS_NM"]))
                .Select(l => new Dictionary<string, string> { ["LAW_LINK_TYPE"] = Data.LinkType(l), ["LS_NM"] = l["LS_NM"] }));
            editor["law/selectLawLinkTypeList"] = r => T(Cited(r["LS_ID"], r["LS_JO_NO"], r["LS_JO_BR_NO"]));
            editor["law/deleteLawLinkage"] = r =>
            {
                int n = data.Linkages.Rows.RemoveAll(k => k["LS_ID"] == r["LS_ID"]);
                data.Linkages.Save();
                return T(Row("DELETED", n.ToString()));
            };
            // 결과저장's 연결정보 (022 LawPGUtilComWork.insertPGLink): its rows, LINK_LIST, after the delete above; answered as HttpWebRequestJObject reads.
            editor["law/insertLawLinkage"] = r =>
            {
                data.Linkages.Rows.AddRange(r.Items("LINK_LIST"));
                data.Linkages.Save();
                return Reply.Text(Wire.Found(new List<Dictionary<string, string>>()));
            };
            editor["law/getScheduledJoChange"] = ScheduledChanges;
            editor["law/getOrdinPlanLawName"] = r => T(Versions(r["LS_ID"]).Take(1).Select(l => Row("LS_NM", l["LS_NM"])));
            editor["law/getRelTHDCMPLawList"] = r => T(Family(r).Select(data.LawRow));
            editor["law/getRelTHDCMPIndexList"] = r => T(Family(r).SelectMany(l => l.Articles.Select(a => new Dictionary<string, string>
                { ["LS_ID"] = l["LS_ID"], ["LS_NM"] = l["LS_NM"], ["IDX_NO"] = a.No, ["IDX_TITLE"] = a.Title, ["IDX_CONTENTS"] = a.Text })));
            editor["find/getThirdCompareLsNmByNm"] = r =>
            {
                var fam = data.Family(r["LS_NM"]);
                if (fam.Count == 0) return T();
                Func<string, string> pick = s => fam.Where(l => s == "" ? !l["LS_NM"].Contains("시행") : l["LS_NM"].EndsWith(s)).Select(l => l["LS_NM"]).FirstOrDefault() ?? "";
                return T(new Dictionary<string, string> { ["LS_NM_1"] = pick(""), ["LS_NM_2"] = pick("시행령"), ["LS_NM_3"] = pick("시행규칙") });
            };
            editor["find/refIndex"] = RefIndex;
            editor["find/checkReferLawIndex"] = RefContents;

            editor["search/detail"] = DetailSearch;
            editor["search/other"] = r => RevisionSearch(r, l => l["ORG_CD"] != Org(r));
            editor["search/own"] = r => RevisionSearch(r, l => l["ORG_CD"] == Org(r));
            editor["search/all"] = r => RevisionSearch(r, l => true);
            // The titles of the listed articles, joined by ", " and not base64 (read as is).
            editor["search/indexTitleList"] = r => Reply.Text(Wire.Found(new List<Dictionary<string, string>>(), "S", null, new Dictionary<string, string>
                { ["TITLE_LIST"] = string.Join(", ", Listed(data.InForce(r["LS_ID"]), r["INDEX_DESC_LIST"]).Select(a => a.No + (a.Title == "" ? "" : "(" + a.Title + ")"))) }));
            editor["search/indexContentsList"] = IndexContents;
            editor["test/getSubFileList"] = SubFileList;
            // 테스트 공포법령 (022 frmTestPromulgationLaw): every promulgated version, newest first, 150 a page from PAGE 1, the page the
            // form asks for first; FILE_PATH is its 공포문 (file/download); LBIC_ID is the version's promulgated law saved on the server
            // (law/insertAncLawInfo), if any.
            editor["test/selectPromulgationLawList"] = r => T(data.Laws.OrderByDescending(l => l["ANC_YD"]).ThenBy(l => l["LS_NM"])
                .Skip(((int.TryParse(r["PAGE"], out int p) ? Math.Max(p, 1) : 1) - 1) * 150).Take(150).Select(l => new Dictionary<string, string>
                {
                    ["LS_NM"] = l["LS_NM"], ["LAW_TYPE"] = Data.LinkType(l), ["LAW_SUB_TYPE"] = l["LS_CLS_NM"], ["ANC_NO"] = l["ANC_NO"], ["ANC_YD"] = l["ANC_YD"],
                    ["EF_YD"] = l["EF_YD"], ["LS_ID"] = l["LS_ID"], ["LSI_SEQ"] = l["LSI_SEQ"], ["FILE_PATH"] = l.FilePath.Replace("/BODY/", "/ANC/").Replace(".xml", ".hwp"),
                    ["LBIC_ID"] = data.Drafts.Rows.Where(d => d["KIND"] == "anc" && d["LS_ID"] == l["LS_ID"] && d["ANC_NO"] == l["ANC_NO"]).Select(d => d["LBIC_ID"]).FirstOrDefault() ?? ""
                }));
        }

        IEnumerable<Law> Versions(string lsId) { return data.Laws.Where(l => l["LS_ID"] == lsId).OrderByDescending(l => l["EF_YD"]); }

        string Org(Req r)
        {
            var user = data.Users.Rows.FirstOrDefault(u => u["USER_ID"] == LoggedUser(r));
            return user == null ? "" : user["ORG_CD"];
        }

        static Dictionary<string, string> Addendum(Law l) { return Addendum(l, l.Addenda.LastOrDefault() ?? ""); }

        static Dictionary<string, string> Addendum(Law l, string text)
        {
            return new Dictionary<string, string> { ["AR_CTS"] = text, ["ANC_NO"] = l["ANC_NO"], ["ANC_YD"] = l["ANC_YD"], ["LSI_SEQ"] = l["LSI_SEQ"] };
        }

        IEnumerable<Dictionary<string, string>> Search(Req r, string kind)
        {
            int page = int.TryParse(r["PAGE"], out int p) && p > 0 ? p : 1;
            return data.Current(kind)
                .Where(l => Data.Norm(l["LS_NM"]).Contains(Data.Norm(r["LAW_NAME"])) && (r["LAW_TYPE2"] == "" || r["LAW_TYPE2"].Split('/').Contains(l.ShortClsNm))
                    && (r["ORG_CD"] == "" || l["ORG_CD"] == r["ORG_CD"] || l["DPT_CD"] == r["ORG_CD"]))
                .OrderBy(l => l["LS_NM"]).Skip((page - 1) * PageSize).Take(PageSize).Select(data.LawRow);
        }

        List<Law> Family(Req r)
        {
            var law = data.InForce(r["LS_ID"]);
            return law == null ? new List<Law>() : data.Family(law["LS_NM"]);
        }

        /// <summary>The articles that differ between a version and the one before it.</summary>
        string Changes(Law l)
        {
            var before = Versions(l["LS_ID"]).FirstOrDefault(v => string.CompareOrdinal(v["EF_YD"], l["EF_YD"]) < 0);
            return string.Join("\n", l.Articles.Where(a => before == null || before.Find(a.No)?.Text != a.Text).Select(a => a.Lines[0]));
        }

        Reply ScheduledChanges(Req r)
        {
            var rows = new List<Dictionary<string, string>>();
            foreach (var l in Versions(r["LS_ID"]).Where(v => string.CompareOrdinal(v["EF_YD"], Or(r["REQ_EF_YD"], Data.Today)) > 0).Reverse())
            {
                var before = Versions(l["LS_ID"]).FirstOrDefault(v => string.CompareOrdinal(v["EF_YD"], l["EF_YD"]) < 0);
                int sn = 0;
                foreach (var a in l.Articles.Where(a => before == null || before.Find(a.No)?.Text != a.Text))
                    rows.Add(new Dictionary<string, string> { ["IDX_NO"] = a.No, ["IDX_SN"] = (++sn).ToString(), ["DOC_TYPE"] = "BODY", ["DOC_TYPE_DESC"] = "본문",
                        ["ANC_NO"] = l["ANC_NO"], ["EF_YD"] = l["EF_YD"], ["RR_CLS_CD"] = l["RR_CLS_NM"] });
            }
            return T(rows);
        }

        // ---- 「name」 citations in the article texts
        static readonly Regex Citation = new Regex(@"「([^」]+)」\s*(제\d+조(?:의\d+)?)?");

        /// <summary>The articles of other laws that cite a law's article (조 and 조의 number).</summary>
        IEnumerable<Dictionary<string, string>> Cited(string lsId, string joNo, string joBrNo)
        {
            var law = data.InForce(lsId);
            if (law == null) yield break;
            string br = joBrNo.TrimStart('의').TrimStart('0');
            string jo = "제" + joNo.TrimStart('0') + "조" + (br == "" ? "" : "의" + br);
            // In a decree or rule of the same family, "법 제N조" cites the act and "영 제N조" the decree.
            var family = data.Family(law["LS_NM"]);
            string shortName = law["LS_NM"].EndsWith("시행령") ? "영" : law["LS_NM"].Contains("시행") ? null : "법";
            foreach (var other in data.Current().Where(o => o["LS_ID"] != law["LS_ID"]))
                foreach (var a in other.Articles)
                {
                    var cited = Citation.Matches(a.Text).Cast<Match>().Where(m => Data.Norm(m.Groups[1].Value) == Data.Norm(law["LS_NM"])).Select(m => m.Groups[2].Value).ToList();
                    if (shortName != null && family.Contains(other))
                        cited.AddRange(Regex.Matches(a.Text, @"(?<![가-힣])" + shortName + @" (제\d+조(?:의\d+)?)").Cast<Match>().Select(m => m.Groups[1].Value));
                    if (cited.Any(c => joNo == "" || c == jo))
                        yield return new Dictionary<string, string> { ["RLAT_LS_JO_NO"] = a.No, ["RLAT_LS_NM"] = other["LS_NM"], ["RLAT_LS_ID"] = other["LS_ID"] };
                }
        }

        // ---- reference checks
        Reply RefIndex(Req r)
        {
            var items = new List<Dictionary<string, string>>();
            foreach (var item in (r.Json["LS_NM_LIST"] as Newtonsoft.Json.Linq.JArray) ?? new Newtonsoft.Json.Linq.JArray())
            {
                string nm = Wire.FromBase((string)item["LS_NM"] ?? ""), abbr = Wire.FromBase((string)item["ABBR_DESC"] ?? "");
                string name = nm;
                // An abbreviation: the law, decree or rule of the named law's family (같은 법 시행령 after 「도서관이용자보호법」), or of the
                // citing law's (STD_LS_NM) where no name comes (법 제3조 in a decree); a family without one lacks the law it names.
                string kind = abbr.EndsWith("법") ? "" : abbr.EndsWith("규칙") ? "시행규칙" : "시행령";
                if (abbr != "")
                    name = data.Family(nm != "" ? nm : r["STD_LS_NM"]).Select(l => l["LS_NM"]).FirstOrDefault(n => kind == "" ? !n.Contains("시행") : n.EndsWith(kind))
                        ?? Regex.Replace(nm != "" ? nm : r["STD_LS_NM"], @"\s*시행(령|규칙)$", "") + (kind == "" ? "" : " " + kind);
                var law = data.ByName(name);
                bool spacing = law != null && law["LS_NM"] != name;
                items.Add(new Dictionary<string, string>
                {
                    ["LS_NM_ORI"] = nm, ["ABBR_DESC"] = abbr, ["LS_NM"] = law == null ? name : law["LS_NM"],
                    ["IS_EXIST"] = law == null ? "N" : "Y", ["HAS_ERROR"] = law == null || spacing ? "Y" : "N", ["LS_ID"] = law == null ? "" : law["LS_ID"],
                    ["ERROR_DESC"] = law == null ? "「" + name + "」은(는) 존재하지 않는 법령입니다." : spacing ? "「" + law["LS_NM"] + "」의 띄어쓰기가 다릅니다." : "",
                    ["LAW_LINK_TYPE"] = law == null ? "" : Data.LinkType(law)
                });
            }
            return Reply.Text(Wire.Found(items));
        }

        /// <summary>Whether each cited article exists: Y, N, D (deleted), or Y-history when it moved since; nothing for a citation of
        /// the law alone. A citation comes as the text gives it, after its law's name or abbreviation ("「도서관이용자보호법」 제3조").</summary>
        Reply RefContents(Req r)
        {
            var law = r["LS_ID"] != "" ? data.InForce(r["LS_ID"]) : data.ByName(r["LS_NM"]);
            var items = new List<Dictionary<string, string>>();
            foreach (string cited in r.List("REF_JO"))
            {
                string jo = Regex.Match(cited, @"(별표\s*\d|별지\s*제|제\d+조).*").Value, has = jo == "" ? "" : "N";
                if (law != null && jo.StartsWith("별")) has = FindAttachment(law, jo) ? "Y" : "N";
                else if (law != null && jo != "")
                {
                    var a = law.Find(jo);
                    has = a == null || !a.Has(jo) ? "N" : a.Deleted ? "D" : "Y";
                    var before = Versions(law["LS_ID"]).Skip(1).FirstOrDefault();
                    if (has == "Y" && before != null && before.Find(jo)?.Text != a.Text)
                        has += "-<개정 " + int.Parse(law["ANC_YD"].Substring(0, 4)) + ". " + int.Parse(law["ANC_YD"].Substring(4, 2)) + ". " + int.Parse(law["ANC_YD"].Substring(6, 2)) + ".>";
                }
                items.Add(new Dictionary<string, string> { ["REF_JO"] = cited, ["HAS_CONTENTS"] = has });
            }
            return Reply.Text(Wire.Found(items));
        }

        /// <summary>An attachment's number as the server answers it: the number in four digits, the branch in two ("000102" is 1의2),
        /// from the data's "1", "1의2" or "000102".</summary>
        static string BylNo(string no)
        {
            var m = Regex.Match(no, @"(\d+)(?:\D+(\d+))?");
            if (m.Groups[1].Length >= 6) return m.Groups[1].Value;
            return int.Parse("0" + m.Groups[1].Value).ToString("0000") + int.Parse("0" + m.Groups[2].Value).ToString("00");
        }

        /// <summary>Whether the law has the 별표 or 별지 서식 cited ("별표 1의2", "별지 제3호서식"), by its BYL_NO.</summary>
        bool FindAttachment(Law law, string cited)
        {
            var m = Regex.Match(cited, @"^별(표|지)\s*제?\s*(\d+)\s*호?\s*(?:의\s*(\d+))?");
            string wanted = BylNo(m.Groups[2].Value + "의" + m.Groups[3].Value);
            return data.Attachments.Rows.Any(a => a["LSI_SEQ"] == law["LSI_SEQ"] && (a["BYL_CLS_NM"] == "별표") == (m.Groups[1].Value == "표") && BylNo(a["BYL_NO"]) == wanted);
        }

        // ---- detail search (search/detail) over the laws in force (and those yet to be, with INC_PLAN_JO): their
        // articles, 부칙 and attachments, and over every version's reasons, main content and amendment text (개정문)
        bool InScope(Req r, Law l)
        {
            string cls = r["LS_CLS_NM"], up = r["UP_LS_CLS_NM"], org = r["RP_ORG_NM"], from = r["START_ANC_YD"].Replace("-", "").Replace(".", "");
            var orgs = new[] { data.Org(l["ORG_CD"])["ORG_NM"], data.Org(data.Org(l["ORG_CD"])["UP_ORG_CD"])["ORG_NM"], data.Org(l["DPT_CD"])["ORG_NM"] };
            // 총리령/부령 comes as LS_CLS_NM 부령 with LS_CLS_BU_NM 총리령; a local law's kind is its government.
            var bu = r.Items("CLS_TYPE").Select(c => Cell(c, "LS_CLS_BU_NM")).Where(c => c != "" && c != "총리령").ToList();
            return (cls == "" || cls == "전체" || cls.Split(',').Contains(l["LS_CLS_NM"]) || orgs.Contains(cls)
                    || (cls == "부령" && (l["LS_CLS_NM"].EndsWith("부령") || l["LS_CLS_NM"] == "총리령")))
                && (up == "" || up == Data.LinkType(l) || up == l["KIND"])
                && (org == "" || org == "전체" || orgs.Contains(org))
                && (bu.Count == 0 || bu.Any(c => c == l["ORG_CD"] || c == l["DPT_CD"] || c == data.Org(l["ORG_CD"])["UP_ORG_CD"]))
                && (from == "" || string.CompareOrdinal(l["ANC_YD"], from) >= 0);
        }

        IEnumerable<Law> SearchScope(Req r) { return data.Current().Where(l => InScope(r, l)); }

        /// <summary>A searchable piece of a law version: its kind as the list shows it, its document type, its key
        /// among the version's INDEX_MAP_LIST, its title and its text (a 부칙's, the lines under its heading, the title).</summary>
        class Part { public string Type, Code, Key, Title, Text; }

        /// <summary>The pieces of a version in the areas asked for (area(name) is Y).</summary>
        IEnumerable<Part> Parts(Law l, bool inForce, Func<string, bool> area)
        {
            if (inForce && area("AREA_Body"))
                foreach (var a in l.Articles) yield return new Part { Type = "본문", Code = "BODY", Key = a.No, Title = a.Title, Text = a.Text };
            if (inForce && area("AREA_AD"))
                for (int i = 0; i < l.Addenda.Count; i++)
                    yield return new Part { Type = "부칙", Code = "AD", Key = "부칙" + (i + 1), Title = l.Addenda[i].Split('\n')[0], Text = string.Join("\n", l.Addenda[i].Split('\n').Skip(1)) };
            foreach (var b in data.Attachments.Rows.Where(b => b["LSI_SEQ"] == l["LSI_SEQ"] && inForce && area(b["BYL_CLS_NM"] == "별표" ? "AREA_AT" : "AREA_FM")))
            {
                string file = Path.Combine(data.DataDir, "files", b["FILE_NAME"]);
                yield return new Part { Type = b["BYL_CLS_NM"], Code = b["BYL_CLS_NM"] == "별표" ? "AT" : "FM", Key = b["BYL_CLS_NM"] + b["BYL_NO"],
                    Title = b["BYL_CLS_NM"] + " " + b["BYL_NO"] + " " + b["BYL_NM"], Text = File.Exists(file) ? File.ReadAllText(file, Encoding.UTF8) : "" };
            }
            var rev = data.Revisions.Rows.FirstOrDefault(x => x["LSI_SEQ"] == l["LSI_SEQ"]);
            if (rev == null) yield break;
            string why = l["RR_CLS_NM"] == "제정" ? "제정이유" : "개정이유";
            if (area("AREA_REASON")) yield return new Part { Type = "개정이유 및 주요내용", Code = "SCRIPT", Key = "REASON", Title = why, Text = rev["REASON"] };
            if (area("AREA_MAINDESC")) yield return new Part { Type = "개정이유 및 주요내용", Code = "SCRIPT", Key = "MAINDESC", Title = "주요내용", Text = rev["MAIN_DESC"] };
            if (area("AREA_RVS_COMMAND") && rev["RVS_COMMAND"] != "")
            {
                yield return new Part { Type = "개정문", Code = "SCRIPT", Key = "COMMAND", Title = "개정문", Text = rev["RVS_COMMAND"] };
                // 법령내용 포함: the articles as the amendment made them.
                if (area("AREA_RVS_CONTENTS"))
                    yield return new Part { Type = "개정문", Code = "SCRIPT", Key = "CONTENTS", Title = "개정 조문", Text = string.Join("\n", ChangedArticles(l).Select(a => a.Text)) };
            }
        }

        IEnumerable<Article> ChangedArticles(Law l)
        {
            var before = Versions(l["LS_ID"]).FirstOrDefault(v => string.CompareOrdinal(v["EF_YD"], l["EF_YD"]) < 0);
            return l.Articles.Where(a => before == null || before.Find(a.No)?.Text != a.Text);
        }

        // The characters that 특수문자 포함 (INC_SPEC_CHARS=Y) keeps in the comparison; otherwise both sides go without them.
        const string SpecialChars = ",ㆍ「」~'\"_-!#%&*^/\\()[]<>:;√◇";
        static string Plain(string s, bool spec) { return spec ? s : new string(s.Where(c => SpecialChars.IndexOf(c) < 0).ToArray()); }

        /// <summary>A search term as a pattern: ~ a word, # a number, ^ a space, (a|b) one of them; * joins terms that
        /// must all be found. The other characters stand for themselves, a space for any spacing.</summary>
        static List<Regex> Term(string term, bool spec)
        {
            var all = new List<Regex>();
            foreach (string t in term.Split('*').Select(x => x.Trim()).Where(x => x != ""))
            {
                var sb = new StringBuilder();
                foreach (char c in t)
                {
                    if (c == '~') sb.Append(@"\S*");
                    else if (c == '#') sb.Append(@"\d+");
                    else if (c == '^') sb.Append(@"\s");
                    else if (c == ' ') sb.Append(@"\s*");
                    else if (c == '(' || c == ')' || c == '|') sb.Append(c);
                    else if (spec || SpecialChars.IndexOf(c) < 0) sb.Append(Regex.Escape(c.ToString()));
                }
                try { all.Add(new Regex(sb.ToString())); }
                catch (ArgumentException) { all.Add(new Regex(Regex.Escape(Plain(t, spec)))); }
            }
            return all;
        }

        /// <summary>Terms given one by one (REV_WORD) or in one text split at + : any of them, each with all its parts.</summary>
        static List<List<Regex>> Terms(IEnumerable<string> terms, bool spec)
        {
            return terms.SelectMany(t => t.Split('+')).Select(t => Term(t, spec)).Where(t => t.Count > 0).ToList();
        }

        static bool Found(List<List<Regex>> terms, string text) { return terms.Any(all => all.All(x => x.IsMatch(text))); }

        static IEnumerable<string> Sentences(string text) { return Regex.Split(text, @"(?<=\.)\s+|\n").Where(s => s.Trim() != ""); }

        static readonly Regex CitedArticles = new Regex(@"^\s*((?:제\d+조(?:의\d+)?(?:제\d+항)?(?:제\d+호)?(?:\s*(?:및|또는|부터|까지|ㆍ|,)\s*)?)+)");
        static readonly Regex ArticleNo = new Regex(@"제\d+조(?:의\d+)?");

        /// <summary>Whether a text names, right after a match of the terms (a law's name), one of the articles asked for.</summary>
        static bool CitesArticle(List<List<Regex>> terms, string text, List<string> articles)
        {
            foreach (var m in terms.SelectMany(all => all).SelectMany(x => x.Matches(text).Cast<Match>()))
            {
                var chain = CitedArticles.Match(text.Substring(m.Index + m.Length));
                if (chain.Success && ArticleNo.Matches(chain.Value).Cast<Match>().Any(a => articles.Contains(a.Value))) return true;
            }
            return false;
        }

        Reply DetailSearch(Req r)
        {
            bool spec = r["INC_SPEC_CHARS"] == "Y", bySentence = r["SEARCH_WHOLE_INDEX"] == "N", skipSentence = r["EXCEPT_JO_CONTENTS_YN"] == "Y";
            var words = r.Items("REV_WORD");
            Func<string, List<List<Regex>>> typed = type => Terms(words.Where(w => Cell(w, "REV_TYPE") == type).Select(w => Cell(w, "REV_BEFORE_TEXT")), spec);
            List<List<Regex>> names = typed("9"), titles = typed("8"), texts = typed("0"), except = Terms(new[] { r["EXCEPT_TEXT"] }, spec);
            if (texts.Count == 0) return Reply.Text(Wire.Found(new List<Dictionary<string, string>>(), "F01"));
            // 피인용조문: the articles (제3조, 제5조의2제1항 ...) that a citation of the law must name.
            var cited = ArticleNo.Matches(r["REFER_INDEX_DESC"]).Cast<Match>().Select(m => m.Value).ToList();
            Func<string, bool> area = a => r[a] == "Y";

            var versions = data.Laws.Where(l => InScope(r, l) && (names.Count == 0 || Found(names, Plain(l["LS_NM"], spec))));
            var current = new HashSet<Law>(data.Current());
            var items = new List<Dictionary<string, string>>();
            foreach (var law in versions.OrderBy(l => l["LS_NM"]).ThenBy(l => l["EF_YD"]))
            {
                bool inForce = current.Contains(law) || (r["INC_PLAN_JO"] == "Y" && string.CompareOrdinal(law["EF_YD"], Data.Today) > 0);
                var found = Parts(law, inForce, area).Where(p =>
                {
                    if (titles.Count > 0 && !Found(titles, Plain(p.Title, spec))) return false;
                    var sentences = Sentences(p.Text).Select(s => Plain(s, spec)).ToList();
                    if (except.Count > 0)
                    {
                        if (!skipSentence && sentences.Any(s => Found(except, s))) return false;
                        sentences = sentences.Where(s => !Found(except, s)).ToList();
                    }
                    var units = bySentence ? sentences : new List<string> { string.Join("\n", sentences) };
                    return units.Any(u => Found(texts, u) && (cited.Count == 0 || CitesArticle(texts, u, cited)));
                });
                // One row per kind of piece, one per 부칙; a 부칙 or 개정문 row is headed "부칙 <제N호, 2020. 3. 10.>".
                Func<string, string> dotted = d => d.Length < 8 ? d : int.Parse(d.Substring(0, 4)) + ". " + int.Parse(d.Substring(4, 2)) + ". " + int.Parse(d.Substring(6, 2)) + ".";
                string yd = law["ANC_YD"], anc = yd.Length < 8 ? "" : " <제" + law["ANC_NO"] + "호, " + dotted(yd) + ">";
                // 공포정보 as a law's heading prints it, "[시행 2021. 10. 21.] [법률 제18010호, 2021. 4. 20., 제정]": 022 uContentsDetailSearch.ExcelSave's
                // 목록 저장 reads its kind, number, dates and revision from it.
                string ancInfo = "[시행 " + dotted(law["EF_YD"]) + "] [" + law["LS_CLS_NM"] + " 제" + law["ANC_NO"] + "호, " + dotted(yd) + ", " + law["RR_CLS_NM"] + "]";
                foreach (var g in found.GroupBy(p => p.Code == "AD" ? p.Key : p.Type))
                    items.Add(new Dictionary<string, string>
                    {
                        ["LS_NM"] = law["LS_NM"], ["LS_ID"] = law["LS_ID"], ["LSI_SEQ"] = law["LSI_SEQ"], ["LS_CLS_NM"] = law["LS_CLS_NM"],
                        ["ANC_INFO"] = ancInfo, ["EF_YD"] = law["EF_YD"], ["LS_TYPE_DESC"] = g.First().Type, ["DOC_TYPE_CODE"] = g.First().Code,
                        ["JO_INDEX_TITLE_LIST"] = string.Join(",", g.Select(p => g.First().Code == "BODY" ? p.Key : p.Title)), ["INDEX_MAP_LIST"] = string.Join(",", g.Select(p => p.Key)),
                        ["RVS_JO_CONTENTS"] = string.Join("\n", g.Select(p => p.Text)),
                        ["RVS_JOMUN_DATA"] = g.First().Code == "AD" ? g.First().Title : g.First().Code == "SCRIPT" ? g.First().Type + anc : string.Join(",", g.Select(p => p.Title))
                    });
            }
            int page = int.TryParse(r["PAGE"], out int pg) && pg > 0 ? pg : 1;
            int pages = Math.Max(1, (items.Count + PageSize - 1) / PageSize);
            var shown = items.Skip((page - 1) * PageSize).Take(PageSize).ToList();
            return Reply.Text(Wire.Found(shown, shown.Count == 0 ? "F03" : "S",
                new Dictionary<string, string> { ["PAGE_COUNT"] = pages.ToString(), ["PAGE_NEXT"] = Math.Min(page + 1, pages).ToString() }));
        }

        /// <summary>search/other|own|all: the articles where the words to revise stand, in laws of other, own or all organisations.</summary>
        Reply RevisionSearch(Req r, Func<Law, bool> whose)
        {
            var words = r.Items("REV_WORD").Select(w => Cell(w, "REV_BEFORE_TEXT")).Where(w => w != "").ToList();
            var items = new List<Dictionary<string, string>>();
            foreach (var law in SearchScope(r).Where(whose).Where(l => l["LS_ID"] != r["LS_ID"]))
                foreach (var a in law.Articles.Where(a => words.Any(w => a.Text.Contains(w))))
                    items.Add(new Dictionary<string, string>
                    {
                        ["LS_NM"] = law["LS_NM"], ["LS_ID"] = law["LS_ID"], ["LSI_SEQ"] = law["LSI_SEQ"], ["LS_CLS_NM"] = law["LS_CLS_NM"],
                        ["CPT_OFI_NM"] = data.Org(law["ORG_CD"])["ORG_NM"], ["JO_NO"] = a.No, ["JO_TITLE"] = a.Title,
                        ["REV_WORD"] = string.Join(",", words.Where(w => a.Text.Contains(w))), ["RVS_JO_CONTENTS"] = a.Text
                    });
            return Reply.Text(Wire.Found(items));
        }

        /// <summary>The pieces of a found row (its DOC_TYPE_CODE and INDEX_DESC_LIST, the row's INDEX_MAP_LIST), or all of that type.</summary>
        Reply IndexContents(Req r)
        {
            var law = data.Laws.FirstOrDefault(l => l["LSI_SEQ"] == r["LSI_SEQ"]) ?? data.InForce(r["LS_ID"]);
            if (law == null) return Reply.Text(Wire.Found(new List<Dictionary<string, string>>(), "F01"));
            var keys = r["INDEX_DESC_LIST"].Split(',').Select(s => s.Trim()).Where(s => s != "").ToList();
            var found = Parts(law, true, a => true).Where(p => p.Code == Or(r["DOC_TYPE_CODE"], "BODY") && (keys.Count == 0 || keys.Contains(p.Key))).ToList();
            // One item: the texts of the found pieces, one line each.
            return Reply.Text(Wire.Found(new List<Dictionary<string, string>> { new Dictionary<string, string>
                { ["INDEX_CONTENTS"] = string.Join("\n", found.Select(p => p.Text)), ["BYL_FILE_PATH"] = "" } }));
        }

        /// <summary>The articles an INDEX_DESC_LIST (제2조,제3조) names, or all of them when it is empty.</summary>
        static IEnumerable<Article> Listed(Law law, string list)
        {
            var wanted = list.Split(',').Select(s => s.Trim()).Where(s => s != "").ToList();
            return law == null ? Enumerable.Empty<Article>() : law.Articles.Where(a => wanted.Count == 0 || wanted.Contains(a.No));
        }

        // ---- law.go.kr: lawService.do?target=eflaw|eflawdown&MST=|admrul&ID=|ordin&MST=
        Reply LawService(Req r)
        {
            string seq = Or(r.Query.ContainsKey("MST") ? r.Query["MST"] : "", r.Query.ContainsKey("ID") ? r.Query["ID"] : "");
            var law = data.BySeq(seq);
            if (law == null) return Reply.NotFound();
            var reply = Reply.Bytes(Encoding.UTF8.GetBytes(law.ToXml()), law["LS_ID"] + "_" + law["LSI_SEQ"] + "_" + law["EF_YD"] + ".xml");
            reply.ContentType = "text/xml; charset=utf-8";
            return reply;
        }
    }
}
