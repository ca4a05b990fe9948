// Stand-in for the Google Drive server: keeps the account's files in a local folder (content under
// file/d/<id>/view, metadata in files.json, the account in account.json) and answers the file and
// about requests of DriveService: Drive's search query language (q), orderBy, paging, partial
// responses (fields), trash, copy, parents and quota.
// The folder is the appSettings key "GoogleDriveStandInFolder", else the environment variable
// GOOGLEDRIVE_STANDIN_DIR, else <user profile>/CloudStandIns/GoogleDrive.
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Security.Cryptography;
using System.Text;
using Google.Apis.Drive.v3.Data;
using Newtonsoft.Json;
using DriveFile = Google.Apis.Drive.v3.Data.File;

namespace Google.Apis.Drive.v3
{
    internal sealed class DriveStore
    {
        internal const string FolderMimeType = "application/vnd.google-apps.folder";
        const int DefaultPageSize = 100, MaxPageSize = 1000;
        static readonly object Gate = new object();
        static readonly Random IdRandom = new Random();

        internal DriveStore(string root)
        {
            Root = root;
        }

        internal string Root { get; }
        string MetadataPath => Path.Combine(Root, "files.json");
        string AccountPath => Path.Combine(Root, "account.json");
        /// <summary>
        /// A file's content lives at file/d/&lt;id&gt;/view, so its local web view link has the shape of
        /// Drive's (".../file/d/&lt;id&gt;/view") and opens the content.
        /// </summary>
        string ContentPath(string id) => Path.Combine(Root, "file", "d", id, "view");

        internal static string DefaultRoot()
        {
            string folder = ConfigurationManager.AppSettings["GoogleDriveStandInFolder"];
            if (string.IsNullOrEmpty(folder))
                folder = Environment.GetEnvironmentVariable("GOOGLEDRIVE_STANDIN_DIR");
            if (string.IsNullOrEmpty(folder))
                folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "CloudStandIns", "GoogleDrive");
            return folder;
        }

        internal sealed class Account
        {
            public string DisplayName;
            public string EmailAddress;
            public string PhotoLink;
            public string RootId;
            public long Limit;
        }

        internal sealed class Record
        {
            public string Id;
            public string Name;
            public string MimeType;
            public List<string> Parents = new List<string>();
            public bool Trashed;
            public DateTime CreatedTime;
            public DateTime ModifiedTime;
            public long? Size;
            public string Md5;
            public long Version;

            [JsonIgnore] public bool IsFolder => MimeType == FolderMimeType;
        }

        sealed class State
        {
            public Account Account;
            public List<Record> Files;
            public Dictionary<string, Record> ById;
        }

        // ---- storage ---------------------------------------------------------------------

        T Run<T>(bool write, Func<State, T> operation)
        {
            lock (Gate)
            {
                var state = Load();
                var result = operation(state);
                if (write)
                {
                    System.IO.File.WriteAllText(MetadataPath, JsonConvert.SerializeObject(state.Files, Formatting.Indented));
                }
                return result;
            }
        }

        State Load()
        {
            Directory.CreateDirectory(Root);
            Account account;
            if (System.IO.File.Exists(AccountPath))
                account = JsonConvert.DeserializeObject<Account>(System.IO.File.ReadAllText(AccountPath));
            else
            {
                account = new Account
                {
                    DisplayName = Environment.UserName,
                    EmailAddress = Environment.UserName + "@localhost",
                    RootId = NewId(),
                    Limit = 15L * 1024 * 1024 * 1024
                };
                System.IO.File.WriteAllText(AccountPath, JsonConvert.SerializeObject(account, Formatting.Indented));
            }
            var files = System.IO.File.Exists(MetadataPath)
                ? JsonConvert.DeserializeObject<List<Record>>(System.IO.File.ReadAllText(MetadataPath)) ?? new List<Record>()
                : new List<Record>();
            var state = new State { Account = account, Files = files, ById = files.ToDictionary(f => f.Id) };
            if (!state.ById.ContainsKey(account.RootId))
            {
                var now = DateTime.UtcNow;
                var root = new Record { Id = account.RootId, Name = "My Drive", MimeType = FolderMimeType, CreatedTime = now, ModifiedTime = now, Version = 1 };
                files.Add(root);
                state.ById[root.Id] = root;
            }
            return state;
        }

        static string NewId()
        {
            const string chars = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz-_";
            lock (IdRandom)
                return "1" + new string(Enumerable.Range(0, 32).Select(_ => chars[IdRandom.Next(chars.Length)]).ToArray());
        }

        static GoogleApiException Error(HttpStatusCode status, string message) =>
            new GoogleApiException("drive", message) { HttpStatusCode = status };

        static Record Find(State state, string id)
        {
            if (id == "root") id = state.Account.RootId;
            if (id == null || !state.ById.TryGetValue(id, out var record))
                throw Error(HttpStatusCode.NotFound, "File not found: " + id + ".");
            return record;
        }

        static bool IsTrashed(State state, Record record)
        {
            for (var r = record; r != null; r = r.Parents.Count > 0 && state.ById.TryGetValue(r.Parents[0], out var p) ? p : null)
                if (r.Trashed) return true;
            return false;
        }

        // ---- responses ---------------------------------------------------------------------

        DriveFile ToFile(State state, Record r, ISet<string> fields)
        {
            bool all = fields == null || fields.Contains("*");
            bool Want(string name) => all || fields.Contains(name);
            var f = new DriveFile();
            if (Want("kind")) f.Kind = "drive#file";
            if (Want("id")) f.Id = r.Id;
            if (Want("name")) f.Name = r.Name;
            if (Want("mimeType")) f.MimeType = r.MimeType;
            if (Want("parents") && r.Parents.Count > 0) f.Parents = r.Parents.ToList();
            if (Want("trashed")) f.Trashed = IsTrashed(state, r);
            if (Want("createdTime")) f.CreatedTime = r.CreatedTime.ToLocalTime();
            if (Want("modifiedTime")) f.ModifiedTime = r.ModifiedTime.ToLocalTime();
            if (Want("version")) f.Version = r.Version;
            if (Want("spaces")) f.Spaces = new List<string> { "drive" };
            if (Want("owners")) f.Owners = new List<User> { Me(state.Account) };
            if (!r.IsFolder)
            {
                if (Want("size")) f.Size = r.Size;
                if (Want("md5Checksum")) f.Md5Checksum = r.Md5;
                int dot = r.Name.LastIndexOf('.');
                if (dot > 0 && dot < r.Name.Length - 1)
                {
                    if (Want("fileExtension")) f.FileExtension = r.Name.Substring(dot + 1);
                    if (Want("fullFileExtension")) f.FullFileExtension = r.Name.Substring(r.Name.IndexOf('.') + 1);
                }
                if (Want("webViewLink")) f.WebViewLink = new Uri(ContentPath(r.Id)).AbsoluteUri;
            }
            return f;
        }

        static User Me(Account account) => new User
        {
            Kind = "drive#user",
            DisplayName = account.DisplayName,
            EmailAddress = account.EmailAddress,
            PhotoLink = account.PhotoLink,
            Me = true
        };

        /// <summary>Splits a fields mask at its top-level commas: "nextPageToken, files(id, name)".</summary>
        internal static List<string> SplitFields(string fields)
        {
            var parts = new List<string>();
            int depth = 0, start = 0;
            for (int i = 0; i <= fields.Length; i++)
            {
                if (i == fields.Length || (fields[i] == ',' && depth == 0))
                {
                    string part = fields.Substring(start, i - start).Trim();
                    if (part != "") parts.Add(part);
                    start = i + 1;
                }
                else if (fields[i] == '(') depth++;
                else if (fields[i] == ')') depth--;
            }
            return parts;
        }

        static string FieldName(string part)
        {
            int paren = part.IndexOf('(');
            return (paren < 0 ? part : part.Substring(0, paren)).Trim();
        }

        /// <summary>The file fields a mask asks for; null asks for all. No mask gives Drive's default.</summary>
        internal static ISet<string> FileFields(string fields)
        {
            if (fields == null) return new HashSet<string> { "kind", "id", "name", "mimeType" };
            var names = new HashSet<string>(SplitFields(fields).Select(FieldName));
            return names.Contains("*") ? null : names;
        }

        // ---- operations ----------------------------------------------------------------------

        internal About GetAbout(string fields)
        {
            if (string.IsNullOrWhiteSpace(fields))
                throw Error(HttpStatusCode.BadRequest, "The 'fields' parameter is required for this method.");
            var want = new HashSet<string>(SplitFields(fields).Select(FieldName));
            bool all = want.Contains("*");
            return Run(false, state =>
            {
                var about = new About();
                if (all || want.Contains("kind")) about.Kind = "drive#about";
                if (all || want.Contains("user")) about.User = Me(state.Account);
                if (all || want.Contains("storageQuota"))
                {
                    long usage = state.Files.Sum(f => f.Size ?? 0);
                    long trash = state.Files.Where(f => IsTrashed(state, f)).Sum(f => f.Size ?? 0);
                    about.StorageQuota = new About.StorageQuotaData
                    {
                        Limit = state.Account.Limit,
                        Usage = usage,
                        UsageInDrive = usage,
                        UsageInDriveTrash = trash
                    };
                }
                return about;
            });
        }

        internal FileList List(string q, string orderBy, int? pageSize, string pageToken, string fields)
        {
            int size = pageSize ?? DefaultPageSize;
            if (size < 1 || size > MaxPageSize)
                throw Error(HttpStatusCode.BadRequest, "Invalid value for pageSize: " + size + ".");
            int offset = 0;
            if (!string.IsNullOrEmpty(pageToken) && !int.TryParse(pageToken, NumberStyles.None, CultureInfo.InvariantCulture, out offset))
                throw Error(HttpStatusCode.BadRequest, "Invalid page token.");

            ISet<string> fileFields = FileFields(null);
            bool withToken = true, withFiles = true, withKind = true;
            if (fields != null)
            {
                var parts = SplitFields(fields);
                bool all = parts.Contains("*");
                withToken = all || parts.Contains("nextPageToken");
                withKind = all || parts.Contains("kind");
                var files = parts.FirstOrDefault(p => FieldName(p) == "files");
                withFiles = all || files != null;
                fileFields = all || files == "files" ? null
                    : files == null ? new HashSet<string>()
                    : FileFields(files.Substring(files.IndexOf('(') + 1).TrimEnd().TrimEnd(')'));
            }

            return Run(false, state =>
            {
                var match = DriveQuery.Parse(q, state.Account.RootId);
                var found = state.Files.Where(r => r.Id != state.Account.RootId && match(new DriveQuery.Item(r, IsTrashed(state, r))));
                var ordered = Order(found, orderBy).ToList();
                var page = ordered.Skip(offset).Take(size).Select(r => ToFile(state, r, fileFields)).ToList();
                var list = new FileList { Files = withFiles ? page : null };
                if (withKind) list.Kind = "drive#fileList";
                if (withToken && offset + size < ordered.Count)
                    list.NextPageToken = (offset + size).ToString(CultureInfo.InvariantCulture);
                return list;
            });
        }

        static IEnumerable<Record> Order(IEnumerable<Record> records, string orderBy)
        {
            if (string.IsNullOrWhiteSpace(orderBy))
                return records;
            IOrderedEnumerable<Record> sorted = null;
            foreach (var key in orderBy.Split(','))
            {
                var words = key.Trim().Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
                if (words.Length == 0) continue;
                bool desc = words.Length > 1 && words[1].Equals("desc", StringComparison.OrdinalIgnoreCase);
                Func<Record, object> by;
                IComparer<object> comparer = Comparer<object>.Default;
                switch (words[0])
                {
                    case "folder": by = r => r.IsFolder ? 0 : 1; break;
                    case "name":
                    case "name_natural": by = r => r.Name; comparer = Comparer<object>.Create((a, b) => string.Compare((string)a, (string)b, StringComparison.CurrentCultureIgnoreCase)); break;
                    case "modifiedTime": by = r => r.ModifiedTime; break;
                    case "createdTime": by = r => r.CreatedTime; break;
                    case "quotaBytesUsed": by = r => r.Size ?? 0; break;
                    default: throw Error(HttpStatusCode.BadRequest, "Invalid orderBy key: " + words[0] + ".");
                }
                sorted = sorted == null
                    ? (desc ? records.OrderByDescending(by, comparer) : records.OrderBy(by, comparer))
                    : (desc ? sorted.ThenByDescending(by, comparer) : sorted.ThenBy(by, comparer));
            }
            return sorted ?? records;
        }

        internal DriveFile Get(string id, string fields) =>
            Run(false, state => ToFile(state, Find(state, id), FileFields(fields)));

        /// <summary>Creates a file (or folder) from the metadata in body, with the given content.</summary>
        internal DriveFile Create(DriveFile body, Stream content, string contentType, string fields) =>
            Run(true, state =>
            {
                body = body ?? new DriveFile();
                var now = DateTime.UtcNow;
                var record = new Record
                {
                    Id = NewId(),
                    Name = string.IsNullOrEmpty(body.Name) ? "Untitled" : body.Name,
                    MimeType = body.MimeType ?? contentType ?? "application/octet-stream",
                    CreatedTime = now,
                    ModifiedTime = now,
                    Trashed = body.Trashed ?? false,
                    Version = 1
                };
                var parents = body.Parents == null || body.Parents.Count == 0 ? new[] { "root" } : body.Parents.ToArray();
                foreach (var parent in parents)
                    record.Parents.Add(FolderFor(state, parent).Id);
                if (!record.IsFolder)
                    WriteContent(record, content ?? Stream.Null);
                else if (content != null)
                    throw Error(HttpStatusCode.BadRequest, "A folder cannot have content.");
                state.Files.Add(record);
                state.ById[record.Id] = record;
                return ToFile(state, record, FileFields(fields));
            });

        static Record FolderFor(State state, string id)
        {
            var parent = Find(state, id);
            if (!parent.IsFolder)
                throw Error(HttpStatusCode.BadRequest, "The parent " + id + " is not a folder.");
            return parent;
        }

        /// <summary>Changes name, MIME type or trash state, moves it between parents, and replaces its content.</summary>
        internal DriveFile Update(string id, DriveFile body, string addParents, string removeParents, Stream content, string fields) =>
            Run(true, state =>
            {
                var record = Find(state, id);
                body = body ?? new DriveFile();
                if (body.Parents != null)
                    throw Error(HttpStatusCode.Forbidden, "The parents field is not directly writable in update requests. Use the addParents and removeParents parameters instead.");
                if (body.Name != null) record.Name = body.Name;
                if (body.MimeType != null && !record.IsFolder) record.MimeType = body.MimeType;
                if (body.Trashed != null) record.Trashed = body.Trashed.Value;
                foreach (var parent in Ids(removeParents))
                    record.Parents.Remove(parent == "root" ? state.Account.RootId : parent);
                foreach (var parent in Ids(addParents))
                {
                    var folder = FolderFor(state, parent);
                    for (var p = folder; p != null; p = p.Parents.Count > 0 ? state.ById[p.Parents[0]] : null)
                        if (p.Id == record.Id)
                            throw Error(HttpStatusCode.BadRequest, "A folder cannot be moved into itself or its subfolders.");
                    if (!record.Parents.Contains(folder.Id)) record.Parents.Add(folder.Id);
                }
                if (record.Parents.Count == 0)
                    throw Error(HttpStatusCode.BadRequest, "A file must keep at least one parent.");
                if (content != null)
                {
                    if (record.IsFolder) throw Error(HttpStatusCode.BadRequest, "A folder cannot have content.");
                    WriteContent(record, content);
                }
                record.ModifiedTime = DateTime.UtcNow;
                record.Version++;
                return ToFile(state, record, FileFields(fields));
            });

        static IEnumerable<string> Ids(string list) =>
            (list ?? "").Split(',').Select(s => s.Trim()).Where(s => s != "");

        internal DriveFile Copy(string id, DriveFile body, string fields) =>
            Run(true, state =>
            {
                var source = Find(state, id);
                if (source.IsFolder)
                    throw Error(HttpStatusCode.Forbidden, "This file cannot be copied by the user.");
                body = body ?? new DriveFile();
                var now = DateTime.UtcNow;
                var copy = new Record
                {
                    Id = NewId(),
                    Name = body.Name ?? "Copy of " + source.Name,
                    MimeType = body.MimeType ?? source.MimeType,
                    CreatedTime = now,
                    ModifiedTime = now,
                    Version = 1
                };
                foreach (var parent in body.Parents ?? source.Parents)
                    copy.Parents.Add(FolderFor(state, parent).Id);
                using (var from = System.IO.File.OpenRead(ContentPath(source.Id)))
                    WriteContent(copy, from);
                state.Files.Add(copy);
                state.ById[copy.Id] = copy;
                return ToFile(state, copy, FileFields(fields));
            });

        /// <summary>Deletes for good, skipping the trash; a folder takes everything inside it along.</summary>
        internal void Delete(string id) =>
            Run(true, state =>
            {
                var record = Find(state, id);
                if (record.Id == state.Account.RootId)
                    throw Error(HttpStatusCode.Forbidden, "The root folder cannot be deleted.");
                Remove(state, record);
                return 0;
            });

        internal void EmptyTrash() =>
            Run(true, state =>
            {
                foreach (var record in state.Files.Where(r => r.Trashed).ToList())
                    if (state.ById.ContainsKey(record.Id))
                        Remove(state, record);
                return 0;
            });

        void Remove(State state, Record record)
        {
            foreach (var child in state.Files.Where(r => r.Parents.Contains(record.Id)).ToList())
            {
                child.Parents.Remove(record.Id);
                if (child.Parents.Count == 0) Remove(state, child);
            }
            state.Files.Remove(record);
            state.ById.Remove(record.Id);
            if (Directory.Exists(Path.GetDirectoryName(ContentPath(record.Id))))
                Directory.Delete(Path.GetDirectoryName(ContentPath(record.Id)), true);
        }

        internal long Download(string id, Stream destination) =>
            Run(false, state =>
            {
                var record = Find(state, id);
                if (record.IsFolder)
                    throw Error(HttpStatusCode.Forbidden, "Only files with binary content can be downloaded.");
                using (var from = System.IO.File.OpenRead(ContentPath(record.Id)))
                {
                    from.CopyTo(destination);
                    return from.Length;
                }
            });

        void WriteContent(Record record, Stream content)
        {
            string path = ContentPath(record.Id);
            Directory.CreateDirectory(Path.GetDirectoryName(path));
            using (var md5 = MD5.Create())
            using (var to = System.IO.File.Create(path))
            using (var hashing = new CryptoStream(to, md5, CryptoStreamMode.Write))
            {
                content.CopyTo(hashing);
                hashing.FlushFinalBlock();
                record.Size = to.Length;
                record.Md5 = string.Concat(md5.Hash.Select(b => b.ToString("x2")));
            }
        }
    }
}
