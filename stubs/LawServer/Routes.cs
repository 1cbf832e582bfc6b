// Stand-in for the law editor's remote servers: the dispatch by path, start-up (update list, probes,
// token), users and login, organisation lists, error reports, polls and usage logs.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using System.Web;

namespace LawServer
{
    partial class Routes
    {
        readonly Data data;
        readonly Dictionary<string, Func<Req, Reply>> editor = new Dictionary<string, Func<Req, Reply>>(StringComparer.OrdinalIgnoreCase);
        readonly string tokenKey;

        public Routes(Data data)
        {
            this.data = data;
            // The AES key user/getToken hands out (16 bytes); kept in the store so it outlives a restart.
            string keyFile = Path.Combine(data.StoreDir, "token_key.txt");
            if (!File.Exists(keyFile)) File.WriteAllText(keyFile, Guid.NewGuid().ToString("N").Substring(0, 16));
            tokenKey = File.ReadAllText(keyFile).Trim();

            editor["user/getToken"] = r => T(Row("TOKEN_KEY", tokenKey));
            editor["user/login"] = Login;
            editor["user/select"] = r => T(Profile(data.Users.Rows.FirstOrDefault(u => u["USER_ID"] == r["USER_ID"])));
            editor["user/selectSeq"] = r => T(Profile(data.Users.Rows.FirstOrDefault(u => u["USR_SEQ"] == r["USER_SEQ"])));
            editor["user/CheckAutoLogin"] = CheckAutoLogin;
            foreach (var log in new[] { "user/updateLogin", "user/logUsageHistory", "user/LogMenuMoveHistory", "user/LogMenuActionHistory", "user/logCreate" })
                editor[log] = r => Record(log, r);
            editor["user/linkUrl"] = LinkUrl;
            // A link to a draft (its LBIC_ID) opens it: the parameters of a le3.openlink:// command line.
            editor["user/getOpenLinkParams"] = r => T(data.Drafts.Rows.Where(d => d["LBIC_ID"] == r["LINK_ID"]).Select(d => Row("PARAMS",
                "lbicId=" + d["LBIC_ID"] + "#editorType=" + d["EDIT_TYPE"] + "#usrSeq=" + d["USR_SEQ"] + "#lbPrcStsCd=" + d["LB_PRC_STS_CD"])));
            editor["user/checkSnsLogin"] = r => T();   // sign-in service: no SNS accounts here

            // organisation lists
            editor["user/getOrdinRootOrgList"] = r => T(Orgs(o => o["UP_ORG_CD"] == Or(r["UP_ORG_CD"], "0000005")));
            editor["user/selectLsiDeptList"] = r => T(Orgs(o => o["ORG_TYPE"] == "중앙행정기관" && (r["UP_ORG_CD"] == "" || o["UP_ORG_CD"] == r["UP_ORG_CD"])));
            editor["user/selectAdmrulDeptlist"] = editor["user/selectLsiDeptList"];
            editor["user/selectBuLbOrg"] = r => T(Orgs(o => o["ORG_TYPE"] == "중앙행정기관" && o["ORG_NM"].Contains(r["ORG_NM"])));
            editor["user/selectAdmrulLsClsTypeList"] = r => T(data.Laws.Where(l => l["KIND"] == "adm").GroupBy(l => l["LS_CLS_CD"])
                .Select(g => new Dictionary<string, string> { ["ORG_CD"] = g.Key, ["ORG_NM"] = g.First()["LS_CLS_NM"] }));
            editor["user/selectOrgRepTitleName"] = r => T(Orgs(o => o["ORG_NM"] == r["ORG_NM"]));
            editor["user/selectOrgRepList"] = r => T(Orgs(o => o["ORG_TYPE"] != "부서" && o["ORG_TITLE"] != "" && o["ORG_NM"].Contains(r["ORG_NM"])));
            editor["user/selectAllOrgTopList"] = r => T(Orgs(o => o["ORG_TYPE"] != "부서" && o["ORG_TITLE"] != ""));
            editor["user/selectAllOrgRepList"] = r => T(Orgs(o => o["ORG_TITLE"] != "" && (r["ORG_CD"] == "" || o["UP_ORG_CD"] == r["ORG_CD"] || o["ORG_CD"] == r["ORG_CD"])));
            editor["user/selectAllOrgRelList"] = r => T(Orgs(o => o["ORG_TYPE"] == "부서" && (r["ORG_CD"] == "" || o["UP_ORG_CD"] == r["ORG_CD"])));
            editor["user/updateOrgRpDesc"] = r =>
            {
                data.OrgReps.Add(new Dictionary<string, string> { ["ORG_CD"] = r["ORG_CD"], ["ORG_NM"] = r["ORG_NM"], ["ORG_TITLE"] = r["ORG_TITLE"], ["ORG_REP_NM"] = r["ORG_REP_NM"] });
                return T(Row("RESULT", "S"));
            };

            // error reports
            editor["user/insertErrorReport"] = r =>
            {
                var row = Params(r);
                row["NO_SEQ"] = data.Reports.NextSeq("NO_SEQ", 1).ToString();
                row["REG_DATE"] = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss");
                row["FIX_CONTENT"] = row["UPDATE_DATE"] = "";  // the answer and its date (답변일), none yet
                if (!row.ContainsKey("DS_STATUS") || row["DS_STATUS"] == "") row["DS_STATUS"] = "접수";
                data.Reports.Add(row);
                return T(Row("NO_SEQ", row["NO_SEQ"]));
            };
            editor["user/getErrorReport"] = r => T(data.Reports.Rows.Where(x =>
                    InRange(x["REG_DATE"].Replace("-", "").Substring(0, 8), r["REG_DT_FROM"], r["REG_DT_TO"])
                    && Match(x, r, "ID_WRITER") && Match(x, r, "DS_WRITER") && Match(x, r, "LAWNETTYPE") && Match(x, r, "DS_STATUS"))
                .OrderByDescending(x => int.Parse(x["NO_SEQ"])));
            editor["user/updateErrorReport"] = r =>
            {
                var row = data.Reports.Rows.FirstOrDefault(x => x["NO_SEQ"] == r["NO_SEQ"]);
                if (row == null) return T();
                foreach (var kv in Params(r).Where(kv => kv.Key != "NO_SEQ")) row[kv.Key] = kv.Value;
                row["UPDATE_DATE"] = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss");
                data.Reports.Save();
                return T(Row("NO_SEQ", row["NO_SEQ"]));
            };

            // polls
            editor["user/checkJoinInPoll"] = r => CheckPoll(r);
            editor["user/checkJoinEditorPoll"] = r => CheckPoll(r);
            editor["user/insertEditorPoll"] = r =>
            {
                var poll = CurrentPoll();
                var row = Params(r);
                row["USR_ID"] = Or(r["USR_ID"], LoggedUser(r));
                row["POLL_SEQ"] = poll == null ? "" : poll["POLL_SEQ"];
                row["REG_DATE"] = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss");
                data.PollAnswers.Add(row);
                return T(Row("RESULT", "S"));
            };
            LawRoutes();
            WorkspaceRoutes();
            CheckRoutes();
        }

        public Reply Handle(Req r)
        {
            string p = r.Path;
            if (p.StartsWith("/LE3/") || p.StartsWith("/SCH/"))
            {
                Func<Req, Reply> h;
                return editor.TryGetValue(p.Substring(5).TrimEnd('/'), out h) ? h(r) : Reply.NotFound();
            }
            if (p == "/SE/edtr/check.txt" || p == "/SE/edtr/check_out.txt") return Reply.Text("OK");
            if (p == "/SE/edtr/le3_net4/UpdatingList.xml") return Reply.Bytes(File.ReadAllBytes(Path.Combine(data.DataDir, "UpdatingList.xml")), "UpdatingList.xml");
            if (p == "/NL/PollRpl.do") return PollPage();
            if (p.StartsWith("/sessionAuth/gotoUrl/")) return GotoUrl(p.Substring("/sessionAuth/gotoUrl/".Length));
            if (p == "/DRF/lawService.do") return LawService(r);
            return Making(r);
        }

        // ---- helpers shared by the route files
        static Reply T(params Dictionary<string, string>[] rows) { return Reply.Text(Wire.Table(rows.Where(x => x != null))); }
        static Reply T(IEnumerable<Dictionary<string, string>> rows) { return Reply.Text(Wire.Table(rows)); }
        static Dictionary<string, string> Row(string k, string v) { return new Dictionary<string, string> { [k] = v }; }
        static string Or(string v, string fallback) { return string.IsNullOrEmpty(v) ? fallback : v; }
        static bool Match(Dictionary<string, string> row, Req r, string key) { return r[key] == "" || (row.ContainsKey(key) && row[key] == r[key]); }
        static bool InRange(string day, string from, string to)
        {
            from = from.Replace("-", ""); to = to.Replace("-", "");
            return (from == "" || string.CompareOrdinal(day, from) >= 0) && (to == "" || string.CompareOrdinal(day, to) <= 0);
        }

        /// <summary>Every request value but the logged user, decoded.</summary>
        static Dictionary<string, string> Params(Req r)
        {
            var row = new Dictionary<string, string>();
            foreach (var p in r.Json.Properties().Where(p => p.Name != "LOGGED_USER_ID")) row[p.Name] = r[p.Name];
            return row;
        }

        /// <summary>AES as UtilAESEncrypt writes it (key = the token, fixed IV, CBC, PKCS7, base64), undone; plain text stays.</summary>
        string Decrypt(string s)
        {
            try
            {
                using (var aes = new RijndaelManaged { Key = Encoding.UTF8.GetBytes(tokenKey), IV = new byte[] { 1, 2, 3, 4, 5, 6, 7, 8, 8, 7, 6, 5, 4, 3, 2, 1 }, Mode = CipherMode.CBC, Padding = PaddingMode.PKCS7 })
                {
                    byte[] c = Convert.FromBase64String(s);
                    return Encoding.UTF8.GetString(aes.CreateDecryptor().TransformFinalBlock(c, 0, c.Length));
                }
            }
            catch (FormatException) { return s; }
            catch (CryptographicException) { return s; }
        }

        string LoggedUser(Req r) { return Decrypt(r["LOGGED_USER_ID"]); }

        // ---- users
        Reply Login(Req r)
        {
            string id = Decrypt(r["USER_ID"]), pw = Decrypt(r["PASSWORD"]);
            var user = data.Users.Rows.FirstOrDefault(u => u["USER_ID"] == id);
            var row = new Dictionary<string, string> { ["LOGIN_RESULT"] = "F", ["RESULT_ERR_DESC"] = "" };
            if (user == null) row["RESULT_ERR_DESC"] = "등록되지 않은 사용자입니다.";
            else if (user["PASSWORD"] != pw) row["RESULT_ERR_DESC"] = "비밀번호가 일치하지 않습니다.";
            else row["LOGIN_RESULT"] = "S";
            return T(row);
        }

        /// <summary>A user's profile as user/select answers it, with the organisation's fields.</summary>
        Dictionary<string, string> Profile(Dictionary<string, string> u)
        {
            if (u == null) return null;
            var org = data.Org(u["ORG_CD"]);
            var dpt = data.Org(u["ASND_DPT_CD"]);
            var row = u.Where(kv => kv.Key != "PASSWORD").ToDictionary(kv => kv.Key, kv => kv.Value);
            row["USR_ID"] = u["USER_ID"];
            row["ASND_DPT_NM"] = dpt["ORG_NM"];
            row["ORG_NM"] = org["ORG_NM"];
            row["ORG_TYPE"] = org["ORG_TYPE"];
            row["ASND_OFI_NM"] = org["ORG_NM"];
            row["UP_ORG_CD"] = org["UP_ORG_CD"];
            row["FS_ORG_CD"] = org["UP_ORG_CD"] == "0000005" ? org["ORG_CD"] : org["UP_ORG_CD"];
            row["OFFI_HOMEPAGE"] = org.ContainsKey("OFFI_HOMEPAGE") ? org["OFFI_HOMEPAGE"] : "";
            return row;
        }

        Reply CheckAutoLogin(Req r)
        {
            var user = data.Users.Rows.FirstOrDefault(u => u["USER_ID"] == r["USER_ID"]);
            var last = data.Logins.Rows.LastOrDefault(l => l["USER_ID"] == r["USER_ID"]);
            bool valid = user != null && last != null && last["MAC_ADDRESS"] == r["MAC_ADDRESS"] && last.ContainsKey("AUTO_LOGIN_TYPE") && last["AUTO_LOGIN_TYPE"] == "Y";
            return T(new Dictionary<string, string> { ["IS_VALID"] = valid ? "Y" : "N", ["USR_TP_NM"] = user == null ? "" : user["USR_TP_NM"] });
        }

        Reply Record(string what, Req r)
        {
            var row = Params(r);
            row["REQUEST"] = what;
            row["LOGGED_USER"] = LoggedUser(r);
            row["REG_DATE"] = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss");
            (what == "user/updateLogin" ? data.Logins : data.Log).Add(row);
            return T();
        }

        Reply LinkUrl(Req r)
        {
            string token = Guid.NewGuid().ToString("N");
            data.Links.Add(new Dictionary<string, string> { ["TOKEN"] = token, ["USER_ID"] = r["USER_ID"], ["URL"] = r["VW_URL"] });
            return T(Row("TOKEN", token));
        }

        Reply GotoUrl(string token)
        {
            var link = data.Links.Rows.FirstOrDefault(l => l["TOKEN"] == token);
            if (link == null) return Reply.NotFound();
            return Reply.Text("<html><body><p>" + HttpUtility.HtmlEncode(link["USER_ID"]) + ": " + HttpUtility.HtmlEncode(link["URL"]) + "</p></body></html>", "text/html; charset=utf-8");
        }

        // ---- organisations, with the representative titles updateOrgRpDesc stored
        IEnumerable<Dictionary<string, string>> Orgs(Func<Dictionary<string, string>, bool> filter)
        {
            foreach (var o in data.Orgs.Rows)
            {
                var row = new Dictionary<string, string>(o);
                var rep = data.OrgReps.Rows.LastOrDefault(x => x["ORG_CD"] == o["ORG_CD"]);
                if (rep != null) { row["ORG_TITLE"] = rep["ORG_TITLE"]; row["ORG_REP_NM"] = rep["ORG_REP_NM"]; }
                row["RP_ORG_NM"] = data.Org(o["UP_ORG_CD"])["ORG_NM"];
                if (filter(row)) yield return row;
            }
        }

        // ---- polls
        Dictionary<string, string> CurrentPoll()
        {
            return data.Polls.Rows.LastOrDefault(p => InRange(Data.Today, p["START_YD"], p["END_YD"]));
        }

        Reply CheckPoll(Req r)
        {
            var poll = CurrentPoll();
            if (poll == null) return T(new Dictionary<string, string> { ["POLL_TITLE"] = "", ["POLL_JOIN_YN"] = "N" });
            string user = Or(r["USR_ID"], Or(r["USER_ID"], LoggedUser(r)));
            bool joined = data.PollAnswers.Rows.Any(a => a["POLL_SEQ"] == poll["POLL_SEQ"] && a["USR_ID"] == user);
            return T(new Dictionary<string, string> { ["POLL_TITLE"] = poll["POLL_TITLE"], ["POLL_JOIN_YN"] = joined ? "Y" : "N" });
        }

        Reply PollPage()
        {
            var poll = CurrentPoll();
            return Reply.Text("<html><body><h3>" + HttpUtility.HtmlEncode(poll == null ? "진행 중인 설문이 없습니다." : poll["POLL_TITLE"]) + "</h3></body></html>", "text/html; charset=utf-8");
        }
    }
}
