/*
 * Downloads the feed over HTTP with a 15-second limit, maps its JSON onto UpdateInfo regardless of
 * property-name casing, and compares the feed's version with the caller's. Any failure, from the
 * network to the JSON or the version text, ends up in ErrorMessage instead of escaping the method,
 * so callers read one UpdateResult in every case.
 */
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Text.Json;
using System.Threading.Tasks;

namespace PartNester4
{
    /// <summary>
    /// Reads the update feed (JSON shaped as UpdateInfo: version, downloadUrl, notes) at configUrl
    /// and tells whether its version is newer than the running one.
    /// </summary>
    public static class UpdateChecker
    {
        /// <summary>
        /// Both version strings lose a leading v or V before parsing, so "v2.1.0" against "2.0"
        /// gives 2.1.0 &gt; 2.0 and an update. Version needs at least two parts, so a bare "2"
        /// fails to parse and sets ErrorMessage while UpdateAvailable stays false.
        /// </summary>
        public static async Task<UpdateResult> CheckForUpdateAsync(string currentVersion, string configUrl)
        {
            var result = new UpdateResult
            {
                CurrentVersion = currentVersion,
                Notes = new List<string>()
            };
            try
            {
                string json;
                // The client is disposed once the body is read; a timeout throws and lands in the
                // catch below.
                using (var http = new HttpClient { Timeout = TimeSpan.FromSeconds(15) })
                {
                    http.DefaultRequestHeaders.UserAgent.ParseAdd("PartNester4Updater/1.0");
                    json = await http.GetStringAsync(configUrl).ConfigureAwait(false);
                }

                var info = JsonSerializer.Deserialize<UpdateInfo>(json, new JsonSerializerOptions { PropertyNameCaseInsensitive = true });
                // A JSON literal null deserializes to null, which is handled here like a missing
                // version.
                if (info == null || string.IsNullOrWhiteSpace(info.version))
                {
                    result.ErrorMessage = "The update information holds no version.";
                    return result;
                }

                result.LatestVersion = info.version.Trim();
                result.DownloadUrl = info.downloadUrl;
                // Notes is never left null, even when the feed omits it.
                result.Notes = info.notes ?? new List<string>();

                if (Version.TryParse(result.LatestVersion.TrimStart('v', 'V'), out Version latest) &&
                    Version.TryParse((currentVersion ?? "").TrimStart('v', 'V'), out Version current))
                    result.UpdateAvailable = latest > current;
                else
                    result.ErrorMessage = "The version \"" + result.LatestVersion + "\" can't be compared with " + currentVersion + ".";
            }
            catch (Exception ex)
            {
                // No network, a bad address or a malformed feed: no update is offered.
                result.UpdateAvailable = false;
                // A timeout, a bad status code and malformed JSON all end up here, reported only
                // through ErrorMessage.
                result.ErrorMessage = ex.Message;
            }
            return result;
        }
    }
}
