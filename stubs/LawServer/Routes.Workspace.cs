// Stand-in for the law editor's remote servers: the file store (file/upload, file/download), drafts
// on the law-making server (create, open as 법령안편집기 XML, commit an upload, list), promulgated-law
// uploads, the gazette (관보) uploads and the reference PDFs (guides.tsv).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Security;
using System.Text;
using System.Xml.Linq;

namespace LawServer
{
    partial class Routes
    {
        // The saved-draft list has 53 columns (frmLawServerList numbers its rows in column 53).
        static readonly string[] DraftColumns =
        {
            "LBIC_ID", "LBIC_SEQ", "KIND", "EDIT_TYPE", "LS_ID", "LSI_SEQ", "EF_YD", "ANC_NO", "ANC_YD", "LS_NM", "LS_NM_KO", "LS_CLS_NM",
            "LS_CLS_CD", "LS_TYPE_DESC", "UP_LS_KND_CD_NM", "LS_KND_CD_NM", "RR_FR_CD_NM", "RR_CLS_NM", "ASND_OFI_CD", "ASND_OFI_CD_NM",
            "ASND_DPT_CD", "ASND_DPT_CD_NM", "CPT_OFI_CD", "CPT_OFI_NM", "CPT_DPT_CD", "CPT_DPT_NM", "USR_SEQ", "MGR_USR_SEQ", "MGR_USR_NM",
            "CPT_OFL_USR_NM", "LB_PRC_STS_CD", "LB_PRC_STS_CD_NM", "CD_GRP", "REG_DT", "MGT_DT", "LAW_FILE_PATH", "SYS_FILE_PATH",
            "INFO_XML_PATH", "TMP_FILE_PATH", "ANCLAW_CODE", "ADM_RUL_SEQ", "ORDIN_SEQ", "GZT_SEQ", "BDY_NP", "ASTR_NP", "FMT_NP",
            "SAVE_CNT", "PROPOSAL_REASON", "MAIN_CONTENTS", "EDIT_KIND", "STYLED_PLAN_SAVE_YN", "DEL_YN", "RMK"
        };

        void WorkspaceRoutes()
        {
            editor["file/upload"] = Upload;
            editor["file/download"] = Download;
            editor["law/selectLawServerSavedList"] = r => T(DraftList(r, d => d["KIND"] == "lsi"));
            editor["law/selectAdmrulServerSavedList"] = r => T(DraftList(r, d => d["KIND"] == "adm"));
            editor["law/selectOrdinServerSavedList"] = r => T(DraftList(r, d => d["KIND"] == "ord"));
            editor["law/selectLawEtcServerSavedList"] = r => T(DraftList(r, d => d["KIND"] == "laws"));
            editor["law/selectAncServerSavedList"] = r => T(DraftList(r, d => d["KIND"] == "anc"));
            editor["law/selectLawSaveList"] = r => T(DraftList(r, d => r["CD_GRP"] == "" || r["CD_GRP"] == "전체" || d["CD_GRP"] == r["CD_GRP"] || d["KIND"] == r["CD_GRP"]));
            editor["law/selectServerLawList"] = r => T(DraftList(r, d => true));
            editor["law/selectLbicList"] = editor["law/selectServerLawList"];
            // A draft under review (심사안) can't be saved over: these answer its row. For one still in drafting
            // there is no table at all (404), which is what frmLawServerPlanList saves on (dt Is Nothing).
            editor["law/lawStatChk"] = r =>
            {
                var locked = data.Drafts.Rows.Where(d => d["LBIC_ID"] == r["LBIC_ID"] && d["EDIT_TYPE"] == "SS").Select(DraftRow).ToList();
                return locked.Count > 0 ? T(locked) : Reply.NotFound();
            };
            editor["law/checkLawServerSaveAuth"] = editor["law/lawStatChk"];
            editor["law/getAncFileSavedPath"] = r => T(data.Drafts.Rows.Where(d => d["ANCLAW_CODE"] == r["ANCLAW_CODE"] && d["ANCLAW_CODE"] != "").Select(d => Row("LAW_FILE_PATH", d["SYS_FILE_PATH"])));
            editor["law/insertAncLawInfo"] = r =>
            {
                var law = data.InForce(r["LS_ID"]);
                var d = NewDraft("anc", law, r["REG_USER_SEQ"], "DS");
                d["ANCLAW_CODE"] = "ANC" + d["LBIC_ID"];
                foreach (var k in new[] { "LS_NM", "ANC_YD", "ANC_NO", "EF_YD", "CPT_OFI_CD", "CPT_OFI_NM", "CPT_DPT_CD", "CPT_DPT_NM", "LS_CLS_NM" }) d[k] = r[k];
                d["LS_NM_KO"] = r["LS_NM"];
                data.Drafts.Save();
                return T(Row("ANCLAW_CODE", d["ANCLAW_CODE"]));
            };
            editor["law/getLawmkGwanboInfo"] = r => T(data.Gwanbo.Rows.Where(g => g["GZT_SEQ"] == r["GZT_SEQ"]).Select(g => new Dictionary<string, string>(g)));
        }

        // ---- the file store
        Reply Upload(Req r)
        {
            string name; byte[] content;
            if (!Wire.FilePart(r, out name, out content)) return new Reply { Status = 400 };
            // /relLawmk is the law-making server's upload folder; /le3 (and no target) the editor server's own
            // files, which file/download's paths (LE3_FILE_PATH=style/...) start from.
            string target = r["upload_target"];
            string dir = target == "/relLawmk" ? "gli2007/tmp/" + r["file_path"] : target.Equals("/le3", StringComparison.OrdinalIgnoreCase) ? r["file_path"] : target.TrimStart('/') + "/" + r["file_path"];
            string file = data.StoreFile(dir + "/" + Path.GetFileName(name));
            Directory.CreateDirectory(Path.GetDirectoryName(file));
            File.WriteAllBytes(file, content);
            return Reply.Text("SUCCESS");
        }

        /// <summary>file/download?request={FILE_PATH|LE3_FILE_PATH|COMMON_FILE_PATH|ENT_FILE_PATH}: the bytes, or an empty body when there are none.</summary>
        Reply Download(Req r)
        {
            string path = new[] { "LE3_FILE_PATH", "FILE_PATH", "COMMON_FILE_PATH", "ENT_FILE_PATH" }.Select(k => r[k]).FirstOrDefault(v => v != "") ?? "";
            byte[] bytes = FileBytes(path);
            return bytes == null ? Reply.Text("") : Reply.Bytes(bytes, Path.GetFileName(path));
        }

        /// <summary>A stored upload, a law body (original/{kind}/BODY/{LS_ID}_{LSI_SEQ}_{EF_YD}.xml), an attachment, or a full lawService URL.</summary>
        byte[] FileBytes(string path)
        {
            if (path == "") return null;
            if (path.StartsWith("http"))
            {
                var uri = new Uri(path);
                var inner = new Req { Path = uri.AbsolutePath };
                foreach (var kv in uri.Query.TrimStart('?').Split('&').Where(s => s.Contains('=')))
                    inner.Query[kv.Substring(0, kv.IndexOf('='))] = Uri.UnescapeDataString(kv.Substring(kv.IndexOf('=') + 1));
                var reply = Handle(inner);
                return reply.Status == 200 && reply.Body.Length > 0 ? reply.Body : null;
            }
            string stored = data.StoreFile(path);
            if (File.Exists(stored)) return File.ReadAllBytes(stored);
            if (File.Exists(data.DataFile(path))) return File.ReadAllBytes(data.DataFile(path));
            byte[] easy = EasyLawDocument(path);
            if (easy != null) return easy;
            string[] parts = path.Replace('\\', '/').TrimStart('/').Split('/');
            if (parts.Length == 4 && parts[0] == "original" && parts[2] == "BODY" && parts[3].EndsWith(".xml"))
            {
                string[] key = Path.GetFileNameWithoutExtension(parts[3]).Split('_');
                var law = key.Length == 3 ? data.Laws.FirstOrDefault(l => l["KIND"] == parts[1] && l["LS_ID"] == key[0] && l["LSI_SEQ"] == key[1] && l["EF_YD"] == key[2]) : null;
                return law == null ? null : Encoding.UTF8.GetBytes(law.ToXml());
            }
            // The styled document of a law in force (style/plan or style/pg/{kind}/{LS_ID}_{LSI_SEQ}_{EF_YD}.hwp), and a statute's
            // original HWP body (original/lsi/BODY/{LS_ID}_{LSI_SEQ}_{EF_YD}.hwp; the other kinds have their XML body only), as a text
            // document of the HWP stand-in: its name, then its articles, a paragraph a line. One the program uploaded comes first (above).
            // A version's 공포문 (original/{kind}/ANC/{LS_ID}_{LSI_SEQ}_{EF_YD}.hwp) the same way: see Gazette.
            bool styled = parts.Length == 4 && parts[0] == "style" && (parts[1] == "plan" || parts[1] == "pg"), gazette = parts.Length == 4 && parts[0] == "original" && parts[2] == "ANC";
            if (parts.Length == 4 && (styled || gazette || parts[0] == "original" && parts[1] == "lsi" && parts[2] == "BODY") && parts[3].EndsWith(".hwp"))
            {
                string[] key = Path.GetFileNameWithoutExtension(parts[3]).Split('_');
                string kind = styled ? parts[2] : parts[1];
                var law = key.Length == 3 ? data.Laws.FirstOrDefault(l => l["KIND"] == kind && l["LS_ID"] == key[0] && l["LSI_SEQ"] == key[1] && l["EF_YD"] == key[2]) : null;
                return law == null ? null : Encoding.UTF8.GetBytes(gazette ? Gazette(law) : law["LS_NM"] + "\n" + string.Join("\n", law.Articles.Select(a => a.Text)) + "\n");
            }
            if (parts.Length == 3 && parts[0] == "original" && parts[1] == "byl")
            {
                string f = Path.Combine(data.DataDir, "files", parts[2]);
                return File.Exists(f) ? File.ReadAllBytes(f) : null;
            }
            return null;
        }

        /// <summary>A version's 공포문 as the gazette prints it: the sentence that promulgates it, its date, "법률 제N호", its title
        /// (the name, and for an amendment its kind: 도서관이용자보호법 일부개정법률), the 개정문 (revisions.tsv RVS_COMMAND) or, for
        /// a 제정 without one, its articles, then "부칙" and the text of the version's own 부칙 (the one headed with its 공포번호).</summary>
        string Gazette(Law law)
        {
            string rvs = data.Revisions.Rows.Where(r => r["LSI_SEQ"] == law["LSI_SEQ"]).Select(r => r["RVS_COMMAND"]).FirstOrDefault() ?? "", cls = law["LS_CLS_NM"], yd = law["ANC_YD"];
            string title = law["LS_NM"] + (rvs == "" ? "" : " " + law["RR_CLS_NM"] + (cls == "법률" ? "법률" : cls.EndsWith("령") ? "령" : cls));
            string addendum = law.Addenda.FirstOrDefault(a => a.Split('\n')[0].Contains("제" + law["ANC_NO"] + "호")) ?? "";
            char last = title[title.Length - 1];
            return string.Join("\n", (cls == "법률" ? "국회에서 의결된 " : "") + title + (last >= '가' && last <= '힣' && (last - '가') % 28 == 0 ? "를" : "을") + " 이에 공포한다.",
                int.Parse(yd.Substring(0, 4)) + "년 " + int.Parse(yd.Substring(4, 2)) + "월 " + int.Parse(yd.Substring(6, 2)) + "일", cls + " 제" + law["ANC_NO"] + "호", title,
                rvs != "" ? rvs : string.Join("\n", law.Articles.Select(a => a.Text)), "부칙", addendum.Substring(addendum.IndexOf('\n') + 1)) + "\n";
        }

        /// <summary>test/getSubFileList: a folder of the store and of the data set's files (FILE_PATH encoded twice).</summary>
        Reply SubFileList(Req r)
        {
            return T(Entries(Wire.FromBase(r["FILE_PATH"])).Select(e => new Dictionary<string, string>
                { ["IS_DIR"] = Directory.Exists(e) ? "Y" : "N", ["FILE_NAME"] = Path.GetFileName(e) }));
        }

        /// <summary>The entries of a server folder, the store's first, one per name, by name.</summary>
        IEnumerable<string> Entries(string folder)
        {
            return new[] { data.StoreFile(folder), data.DataFile(folder) }.Where(Directory.Exists).SelectMany(Directory.GetFileSystemEntries)
                .GroupBy(Path.GetFileName).Select(g => g.First()).OrderBy(e => Path.GetFileName(e), StringComparer.Ordinal);
        }

        // ---- drafts
        Dictionary<string, string> NewDraft(string kind, Law law, string usrSeq, string editType)
        {
            var user = data.Users.Rows.FirstOrDefault(u => u["USR_SEQ"] == usrSeq);
            var d = DraftColumns.ToDictionary(c => c, c => "");
            d["LBIC_ID"] = (9900000000000L + data.Drafts.NextSeq("LBIC_SEQ", 1)).ToString();
            d["LBIC_SEQ"] = (data.Drafts.NextSeq("LBIC_SEQ", 1)).ToString();
            d["KIND"] = kind; d["CD_GRP"] = kind; d["EDIT_TYPE"] = editType; d["USR_SEQ"] = usrSeq; d["MGR_USR_SEQ"] = usrSeq;
            d["MGR_USR_NM"] = user == null ? "" : user["NM"]; d["CPT_OFL_USR_NM"] = d["MGR_USR_NM"];
            d["ASND_OFI_CD"] = user == null ? "" : user["ORG_CD"]; d["ASND_OFI_CD_NM"] = data.Org(d["ASND_OFI_CD"])["ORG_NM"];
            d["ASND_DPT_CD"] = user == null ? "" : user["ASND_DPT_CD"]; d["ASND_DPT_CD_NM"] = data.Org(d["ASND_DPT_CD"])["ORG_NM"];
            d["LB_PRC_STS_CD"] = editType == "SS" ? "LB0300" : "LB0100"; d["LB_PRC_STS_CD_NM"] = editType == "SS" ? "심사안" : "입안";
            d["REG_DT"] = d["MGT_DT"] = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss");
            d["UP_LS_KND_CD_NM"] = kind == "lsi" ? "0" : kind == "laws" ? "1" : "2";
            d["DEL_YN"] = "N"; d["SAVE_CNT"] = "0";
            if (law != null)
            {
                var row = data.LawRow(law);
                foreach (var k in new[] { "LS_ID", "LSI_SEQ", "EF_YD", "ANC_NO", "ANC_YD", "LS_NM", "LS_CLS_NM", "LS_CLS_CD", "RR_CLS_NM", "CPT_OFI_CD", "CPT_OFI_NM", "CPT_DPT_CD", "CPT_DPT_NM", "STYLED_PLAN_SAVE_YN" }) d[k] = row[k];
                d["LS_NM_KO"] = law["LS_NM"] + " 일부개정" + (law["LS_CLS_NM"] == "법률" ? "법률안" : "안");
                d["LS_TYPE_DESC"] = d["LS_KND_CD_NM"] = law["LS_CLS_NM"];
                d["RR_FR_CD_NM"] = "일부개정";
            }
            if (kind == "adm") d["ADM_RUL_SEQ"] = d["LBIC_ID"];
            if (kind == "ord") d["ORDIN_SEQ"] = d["LBIC_ID"];
            data.Drafts.Add(d);
            return d;
        }

        /// <summary>edtr/*/insert: a new draft revising a law version; its LBIC_ID, or no row for an unknown version.</summary>
        Reply Created(string kind, string lsiSeq, Req r)
        {
            var law = data.BySeq(lsiSeq);
            return law == null ? T() : T(Row("LBIC_ID", NewDraft(kind, law, r["usrSeq"], "DS")["LBIC_ID"]));
        }

        Dictionary<string, string> DraftRow(Dictionary<string, string> d)
        {
            return DraftColumns.ToDictionary(c => c, c => d.ContainsKey(c) ? d[c] : "");
        }

        /// <summary>A user's drafts (or a department's, by CPT_DPT_CD), newest first, a page of 20.</summary>
        IEnumerable<Dictionary<string, string>> DraftList(Req r, Func<Dictionary<string, string>, bool> which)
        {
            int page = int.TryParse(r["PAGE"], out int p) && p > 0 ? p : 1;
            return data.Drafts.Rows.Where(d => d["DEL_YN"] != "Y" && which(d)
                    && (r["CPT_DPT_CD"] != "" ? d["ASND_DPT_CD"] == r["CPT_DPT_CD"] : r["USR_SEQ"] == "" || d["USR_SEQ"] == r["USR_SEQ"]))
                .OrderByDescending(d => d["MGT_DT"]).Skip((page - 1) * PageSize).Take(PageSize).Select(DraftRow);
        }

        Dictionary<string, string> Draft(Req r, params string[] keys)
        {
            string id = keys.Select(k => r[k]).FirstOrDefault(v => v != "") ?? "";
            return data.Drafts.Rows.FirstOrDefault(d => d["LBIC_ID"] == id || (d["ANCLAW_CODE"] != "" && d["ANCLAW_CODE"] == id));
        }

        // ---- the law-making server: plain k=v queries
        Reply Making(Req r)
        {
            string p = r.Path.TrimEnd('/');
            switch (p)
            {
                case "/edtr/draft/insert": return Created("lsi", r["lsiSeq"], r);
                case "/edtr/laws/insert": return Created("laws", r["lsiSeq"], r);
                case "/edtr/admRul/insert": return Created("adm", r["admRulSeq"], r);
                case "/edtr/ordrul/insert": return Created("ord", Or(r["ordinSeq"], r["lsiSeq"]), r);
                case "/edtr/lawinfo/xml": return InfoXml(Draft(r, "lbicId"), r["editorType"]);
                case "/edtr/lawsinfo/xml": return InfoXml(Draft(r, "lbicSeq", "lbicId"), r["editorType"]);
                case "/edtr/admrulinfo/xml": return InfoXml(Draft(r, "admRulSeq"), r["editorType"]);
                case "/edtr/ordrulinfo/xml": return InfoXml(Draft(r, "ordinSeq"), Or(r["editorType"], r["cls"]));
                case "/edtr/lsb/insert": return Commit(Draft(r, "lbicId"), r["tmpFilePath"], "DS", r["lbPrcStsCd"]);
                case "/edtr/jdgRptStp/insert": return Commit(Draft(r, "lbicId"), r["tmpFilePath"], "SS", r["lbPrcStsCd"]);
                case "/edtr/lawsFl/insert": return Commit(Draft(r, "lbicSeq"), r["tmpFilePath"], null, r["lbPrcStsCd"]);
                case "/edtr/admRulFl/insert": return Commit(Draft(r, "admRulSeq"), r["tmpFilePath"], null, "");
                case "/edtr/ordrulFl/insert": return Commit(Draft(r, "ordinSeq"), r["tmpFilePath"], null, "");
                case "/edtr/ancLsFl/update": return Commit(Draft(r, "anclawCode"), r["tmpFilePath"], null, "");
                case "/edtr/gwanbo/insert": return GwanboInsert(r);
                case "/sns/el3/loginFrame": return SnsLoginFrame();
            }
            if (p.StartsWith("/govLm/ls/") && p.EndsWith("/lawjdg/update"))
            {
                var d = data.Drafts.Rows.FirstOrDefault(x => x["LBIC_ID"] == p.Split('/')[3]);
                if (d == null) return Reply.Text("FAIL");
                d["BDY_NP"] = r["bdyNp"]; d["ASTR_NP"] = r["astrNp"]; d["FMT_NP"] = r["fmtNp"];
                data.Drafts.Save();
                return Reply.Text("SUCCESS");
            }
            var guide = data.Guides.Rows.FirstOrDefault(g => g["PATH"] == p || "/SE/edtr" + g["PATH"] == p);
            if (guide != null) return new Reply { Body = Pdf(guide["TITLE"], p), ContentType = "application/pdf", FileName = Path.GetFileName(p) + ".pdf" };
            if (p.StartsWith("/file/download/"))
            {
                byte[] b = FileBytes(p.Substring("/file/download/".Length));
                return b == null ? Reply.NotFound() : Reply.Bytes(b, Path.GetFileName(p));
            }
            return Reply.NotFound();
        }

        /// <summary>The draft's 법령안편집기 XML: the one its last commit stored, else one made from the law it revises.</summary>
        Reply InfoXml(Dictionary<string, string> d, string editorType)
        {
            if (d == null) return Reply.Text("ERROR");
            string stored = d["INFO_XML_PATH"] == "" ? null : data.StoreFile(d["INFO_XML_PATH"]);
            if (stored != null && File.Exists(stored)) return Reply.Text(File.ReadAllText(stored, Encoding.UTF8), "text/xml; charset=utf-8");
            var law = data.BySeq(d["LSI_SEQ"]);
            Func<string, string, XElement> el = (n, v) => new XElement(n, v);
            var root = new XElement("법령안편집기");
            var card = new XElement("법안정보카드",
                new XElement("개정대상법령", el("법령ID", d["LS_ID"]), el("법령일련번호", d["LSI_SEQ"]), el("시행일자", d["EF_YD"]),
                    el("제개정구분", d["RR_FR_CD_NM"]), el("공포번호", d["ANC_NO"]), el("법령명_한글", d["LS_NM"])),
                new XElement("법종구분", new XAttribute("법종구분코드", d["LS_CLS_CD"]), d["LS_CLS_NM"]));
            var plan = new XElement("법령안", new XAttribute("파일경로", d["LAW_FILE_PATH"]), new XAttribute("법령안명", d["LS_NM_KO"]),
                new XElement("법령안시스템파일명", new XAttribute("파일경로", d["SYS_FILE_PATH"])),
                // The free-text fields as CDATA: an empty one keeps its text node, through the program's own save (which sets
                // the node's text) and the copy stored from it.
                new XElement("제안이유", new XCData(d["PROPOSAL_REASON"])), new XElement("주요내용", new XCData(d["MAIN_CONTENTS"])), card);
            if (d["KIND"] == "laws") plan.Add(el("법령ID", d["LS_ID"]), el("법령SEQ", d["LSI_SEQ"]), el("제개정구분", d["RR_FR_CD_NM"]));
            switch (d["KIND"])
            {
                case "adm":
                    root.Add(new XElement("행정규칙", new XAttribute("행정규칙명", d["LS_NM"]), new XAttribute("파일경로", d["LAW_FILE_PATH"]),
                        new XElement("행정규칙시스템파일명", new XAttribute("파일경로", d["SYS_FILE_PATH"])),
                        el("제개정구분", d["RR_FR_CD_NM"]), el("행정규칙ID", d["LS_ID"]), el("행정규칙일련번호", d["LSI_SEQ"])), plan);
                    break;
                case "ord":
                    root.Add(new XElement("자치법규", new XAttribute("파일경로", d["LAW_FILE_PATH"]),
                        new XElement("자치법규시스템파일명", new XAttribute("파일경로", d["SYS_FILE_PATH"]))), plan);
                    break;
                default:
                    root.Add(plan);
                    if (editorType == "SS" || editorType == "JDG" || d["EDIT_TYPE"] == "SS")
                        root.Add(new XElement("심사안", new XAttribute("파일경로", d["LAW_FILE_PATH"]), new XAttribute("심사안명", d["LS_NM_KO"]),
                            new XElement("심사안시스템파일명", new XAttribute("파일경로", d["SYS_FILE_PATH"]))));
                    break;
            }
            root.Add(new XElement("편집지시", el("편집유형", d["SAVE_CNT"] == "0" ? "신규" : "수정")));
            return Reply.Text(new XDocument(root).Declaration("UTF-8"), "text/xml; charset=utf-8");
        }

        /// <summary>Moves an upload folder (/gli2007/tmp/{GUID}/) to the draft's own folder, points the uploaded
        /// XML's file paths there and keeps it as the draft's XML. SUCCESS, or FAIL when nothing was uploaded.</summary>
        Reply Commit(Dictionary<string, string> d, string tmpFilePath, string editType, string status)
        {
            string uploadFolder = data.StoreFile(tmpFilePath);
            if (d == null || tmpFilePath == "" || !Directory.Exists(uploadFolder) || Directory.GetFiles(uploadFolder).Length == 0) return Reply.Text("FAIL");
            string guid = Path.GetFileName(uploadFolder.TrimEnd('/', '\\'));
            string home = "/gli2007/" + d["KIND"] + "/" + d["LBIC_ID"] + "/" + guid + "/";
            Directory.CreateDirectory(Path.GetDirectoryName(data.StoreFile(home).TrimEnd('/', '\\')));
            Directory.Move(uploadFolder, data.StoreFile(home));
            // The system file (the draft itself) is kept under a name of its own with no extension, and the XML points
            // there: the program stores such a download as a .law file, the draft file it opens (022 LawServerDataOpen).
            Func<string, bool> isSystem = n => n.StartsWith("system", StringComparison.OrdinalIgnoreCase) || n.EndsWith(".law");
            string system = Directory.GetFiles(data.StoreFile(home)).Select(Path.GetFileName).FirstOrDefault(isSystem);
            if (system != null) File.Move(data.StoreFile(home + system), data.StoreFile(home + Path.GetFileNameWithoutExtension(system)));
            foreach (var f in Directory.GetFiles(data.StoreFile(home)))
            {
                string name = Path.GetFileName(f), server = home + name;
                if (name.EndsWith(".xml"))
                {
                    string xml = File.ReadAllText(f, Encoding.UTF8).Replace(tmpFilePath.TrimEnd('/') + "/", home);
                    if (system != null) xml = xml.Replace(home + system, home + Path.GetFileNameWithoutExtension(system));
                    File.WriteAllText(f, xml, new UTF8Encoding(false));
                    d["INFO_XML_PATH"] = server;
                    TakeNames(d, f);
                }
                else if (isSystem(name) || name == Path.GetFileNameWithoutExtension(system)) d["SYS_FILE_PATH"] = server;
                else d["LAW_FILE_PATH"] = server;
            }
            if (editType != null && d["KIND"] == "lsi")
            {
                d["EDIT_TYPE"] = editType;
                d["LB_PRC_STS_CD_NM"] = editType == "SS" ? "심사안" : "입안";
            }
            if (status != "") d["LB_PRC_STS_CD"] = status;
            d["TMP_FILE_PATH"] = tmpFilePath;
            d["SAVE_CNT"] = (int.Parse(Or(d["SAVE_CNT"], "0")) + 1).ToString();
            d["MGT_DT"] = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss");
            data.Drafts.Save();
            return Reply.Text("SUCCESS");
        }

        /// <summary>The draft's name, reason and main contents as the uploaded XML has them.</summary>
        static void TakeNames(Dictionary<string, string> d, string xmlFile)
        {
            try
            {
                var x = XDocument.Load(xmlFile).Root;
                var plan = x.Element("법령안") ?? x.Element("행정규칙") ?? x.Element("자치법규");
                string name = (string)plan?.Attribute("법령안명") ?? (string)plan?.Attribute("행정규칙명");
                if (!string.IsNullOrEmpty(name)) d["LS_NM_KO"] = name;
                d["PROPOSAL_REASON"] = (string)x.Element("법령안")?.Element("제안이유") ?? d["PROPOSAL_REASON"];
                d["MAIN_CONTENTS"] = (string)x.Element("법령안")?.Element("주요내용") ?? d["MAIN_CONTENTS"];
            }
            catch (System.Xml.XmlException) { }
        }

        /// <summary>edtr/gwanbo/insert: keeps the uploaded gazette file for the gazette number; FAIL when it is missing.
        /// The number's row, a request, keeps its plan (FL_PTH, which the program builds the 공포안 from again) and its law's
        /// fields, and takes the gazette's number and date. A number with no row gets one of the file.</summary>
        Reply GwanboInsert(Req r)
        {
            string file = data.StoreFile(r["tmpFilePath"]);
            if (r["gztSeq"] == "" || !File.Exists(file)) return Reply.Text("FAIL");
            var request = data.Gwanbo.Rows.FirstOrDefault(g => g["GZT_SEQ"] == r["gztSeq"]);
            if (request != null)
            {
                request["ANC_NO"] = r["ancNo"]; request["ANC_YD"] = r["ancYd"]; request["USR_SEQ"] = r["usrSeq"];
                data.Gwanbo.Save();
                return Reply.Text("SUCCESS");
            }
            var law = data.Current().FirstOrDefault(l => l["ANC_NO"] == r["ancNo"]);
            data.Gwanbo.Add(new Dictionary<string, string>
            {
                ["GZT_SEQ"] = r["gztSeq"], ["ANC_NO"] = r["ancNo"], ["ANC_YD"] = r["ancYd"], ["USR_SEQ"] = r["usrSeq"], ["FL_PTH"] = r["tmpFilePath"],
                ["LS_NM"] = law == null ? "" : law["LS_NM"], ["LS_CLS_NM"] = law == null ? "" : law["LS_CLS_NM"], ["REV_TYPE_DESC"] = law == null ? "" : law["RR_CLS_NM"],
                ["CPT_OFI_ORG_NM"] = law == null ? "" : data.Org(law["ORG_CD"])["ORG_NM"]
            });
            return Reply.Text("SUCCESS");
        }

        /// <summary>A one-page PDF of the stand-in's own for a reference document: its title and the path it was asked by.
        /// The text is in the Korean CID font every PDF reader knows (HYSMyeongJo-Medium, UCS-2 codes).</summary>
        static byte[] Pdf(string title, string path)
        {
            Func<string, string> hex = t => "<" + BitConverter.ToString(Encoding.BigEndianUnicode.GetBytes(t)).Replace("-", "") + ">";
            string text = "BT /F1 20 Tf 60 760 Td " + hex(title) + " Tj /F1 11 Tf 0 -40 Td " + hex("법령안편집기 시험 서버의 참고자료입니다.") + " Tj 0 -20 Td "
                + hex(path) + " Tj ET";
            var objects = new[]
            {
                "<< /Type /Catalog /Pages 2 0 R >>",
                "<< /Type /Pages /Kids [3 0 R] /Count 1 >>",
                "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 4 0 R >> >> /Contents 6 0 R >>",
                "<< /Type /Font /Subtype /Type0 /BaseFont /HYSMyeongJo-Medium /Encoding /UniKS-UCS2-H /DescendantFonts [5 0 R] >>",
                "<< /Type /Font /Subtype /CIDFontType0 /BaseFont /HYSMyeongJo-Medium /CIDSystemInfo << /Registry (Adobe) /Ordering (Korea1) /Supplement 1 >> /FontDescriptor 7 0 R >>",
                "<< /Length " + text.Length + " >>\nstream\n" + text + "\nendstream",
                "<< /Type /FontDescriptor /FontName /HYSMyeongJo-Medium /Flags 6 /FontBBox [0 -148 1001 880] /ItalicAngle 0 /Ascent 880 /Descent -120 /CapHeight 880 /StemV 93 >>"
            };
            var pdf = new StringBuilder("%PDF-1.4\n");
            var offsets = new List<int>();
            for (int i = 0; i < objects.Length; i++)
            {
                offsets.Add(pdf.Length);
                pdf.Append(i + 1).Append(" 0 obj\n").Append(objects[i]).Append("\nendobj\n");
            }
            int xref = pdf.Length;
            pdf.Append("xref\n0 ").Append(objects.Length + 1).Append("\n0000000000 65535 f \n");
            foreach (int o in offsets) pdf.Append(o.ToString("D10")).Append(" 00000 n \n");
            pdf.Append("trailer\n<< /Size ").Append(objects.Length + 1).Append(" /Root 1 0 R >>\nstartxref\n").Append(xref).Append("\n%%EOF\n");
            return Encoding.ASCII.GetBytes(pdf.ToString());
        }
    }
}
