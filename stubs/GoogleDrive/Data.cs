// Stand-in for the Google Drive v3 client library's data classes (Google.Apis.Drive.v3.Data, not
// served): the file, file list, about and user resources the program reads, as the stand-in Drive
// server in DriveStore.cs hands them out.
using System;
using System.Collections.Generic;
using Newtonsoft.Json;

namespace Google.Apis.Drive.v3.Data
{
    public class File
    {
        [JsonProperty("kind")] public string Kind { get; set; }
        [JsonProperty("id")] public string Id { get; set; }
        [JsonProperty("name")] public string Name { get; set; }
        [JsonProperty("mimeType")] public string MimeType { get; set; }
        [JsonProperty("parents")] public IList<string> Parents { get; set; }
        [JsonProperty("trashed")] public bool? Trashed { get; set; }
        [JsonProperty("createdTime")] public DateTime? CreatedTime { get; set; }
        [JsonProperty("modifiedTime")] public DateTime? ModifiedTime { get; set; }
        [JsonProperty("size")] public long? Size { get; set; }
        [JsonProperty("md5Checksum")] public string Md5Checksum { get; set; }
        [JsonProperty("fileExtension")] public string FileExtension { get; set; }
        [JsonProperty("fullFileExtension")] public string FullFileExtension { get; set; }
        [JsonProperty("owners")] public IList<User> Owners { get; set; }
        [JsonProperty("spaces")] public IList<string> Spaces { get; set; }
        [JsonProperty("version")] public long? Version { get; set; }
        [JsonProperty("webViewLink")] public string WebViewLink { get; set; }
        [JsonProperty("iconLink")] public string IconLink { get; set; }
        [JsonProperty("thumbnailLink")] public string ThumbnailLink { get; set; }
    }

    public class FileList
    {
        [JsonProperty("kind")] public string Kind { get; set; }
        [JsonProperty("nextPageToken")] public string NextPageToken { get; set; }
        [JsonProperty("incompleteSearch")] public bool? IncompleteSearch { get; set; }
        [JsonProperty("files")] public IList<File> Files { get; set; }
    }

    public class User
    {
        [JsonProperty("kind")] public string Kind { get; set; }
        [JsonProperty("displayName")] public string DisplayName { get; set; }
        [JsonProperty("emailAddress")] public string EmailAddress { get; set; }
        [JsonProperty("photoLink")] public string PhotoLink { get; set; }
        [JsonProperty("me")] public bool? Me { get; set; }
    }

    public class About
    {
        [JsonProperty("kind")] public string Kind { get; set; }
        [JsonProperty("user")] public User User { get; set; }
        [JsonProperty("storageQuota")] public StorageQuotaData StorageQuota { get; set; }

        public class StorageQuotaData
        {
            [JsonProperty("limit")] public long? Limit { get; set; }
            [JsonProperty("usage")] public long? Usage { get; set; }
            [JsonProperty("usageInDrive")] public long? UsageInDrive { get; set; }
            [JsonProperty("usageInDriveTrash")] public long? UsageInDriveTrash { get; set; }
        }
    }
}
