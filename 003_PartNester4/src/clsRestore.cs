using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Linq;

namespace PartNester4
{
	public class clsRestore
	{
		public bool Restore(string zipFilePath, string extractFolder)
		{
			// Call the method to extract the zip file; entries that could not be written are shown
			// and the restore counts as failed.
			try
			{
				ExtractZipFile(zipFilePath, extractFolder);
			}
			catch (IOException ex)
			{
				System.Windows.Forms.MessageBox.Show(ex.Message, "Restore");
				return false;
			}

			// Output a message indicating the extraction is complete
			Console.WriteLine("Extraction complete.");
			Console.ReadLine();
			return true;
		}
		public void BackUp(string zipFilePath, string extractFolder)
		{
			// Call the method to create the zip file
			CreateZipFile(zipFilePath, extractFolder);

			Console.WriteLine("Extraction complete.");
			Console.ReadLine();
		}
		public void ExtractZipFile(string zipFilePath, string extractFolder)
		{
			// Ensure the extraction folder exists, or create it if it doesn't
			if (!Directory.Exists(extractFolder))
			{
				Directory.CreateDirectory(extractFolder);
			}
			// The archive is copied into the settings folder first and opened from there, so the
			// caller's file is never opened or deleted.
			var destinationFilePath = modMyini.SettingsFolder + @"\backup.zip";

			// Copy the zip file to the destination folder
			File.Copy(zipFilePath, destinationFilePath, true);
			zipFilePath = destinationFilePath;
			var extractRoot = Path.GetFullPath(extractFolder);
			// The trailing separator makes the prefix test below reject a sibling folder whose
			// name only starts with the same text.
			if (!extractRoot.EndsWith(Path.DirectorySeparatorChar.ToString()))
			{
				extractRoot += Path.DirectorySeparatorChar;
			}
			var failedEntries = new List<string>();
			// Open the zip file for reading
			using (var archive = ZipFile.OpenRead(zipFilePath))
			{
				// Iterate through each entry (file) in the zip archive
				foreach (var entry in archive.Entries)
				{
					// Combine the extraction folder path and the entry's full name to get the full extraction path
					var fullPath = Path.Combine(extractFolder, entry.FullName);

					// Skip entries that would land outside the extraction folder
					if (!Path.GetFullPath(fullPath).StartsWith(extractRoot, StringComparison.OrdinalIgnoreCase))
					{
						continue;
					}

					// Ensure the directory structure is recreated in the extraction folder
					var directory = Path.GetDirectoryName(fullPath);
					// Zip entry names use forward slashes; directory entries end in one and have
					// no file part.
					var fileName = entry.FullName.Replace("/", @"\");
					fullPath = fullPath.Replace("/", @"\");
					if (!Directory.Exists(directory))
					{
						Directory.CreateDirectory(directory);
					}

					// Extract the file to the extraction folder
					if (fileName.Length > 0)
					{
						try
						{
							// Overwrites existing files; any entry that fails to extract is
							// skipped, the rest continue and the failed ones are reported below.
							entry.ExtractToFile(fullPath, true);
						}
						catch (Exception)
						{
							if (entry.Name.Length > 0)
							{
								failedEntries.Add(entry.FullName);
							}
						}

					}
				}
			}
			// Removes the working copy made above.
			File.Delete(zipFilePath);
			if (failedEntries.Count > 0)
			{
				throw new IOException("Some entries could not be extracted: " + string.Join(", ", failedEntries));
			}
		}
		/// <summary>
		/// The first argument is the folder to pack and the second the archive to write, the
		/// reverse of how BackUp names them.
		/// </summary>
		public void CreateZipFile(string sourceFolder, string zipFilePath)
		{
			// Check if the zip file already exists
			if (File.Exists(zipFilePath))
			{
				// CreateFromDirectory throws if the archive exists, so an old backup is removed
				// first.
				File.Delete(zipFilePath);
			}

			// Create the zip file from the folder
			ZipFile.CreateFromDirectory(sourceFolder, zipFilePath, CompressionLevel.Optimal, false);
		}
		public string GetRelativePath(string basePath, string fullPath)
		{
			// Both paths must be absolute for Uri; relative results use forward slashes.
			Uri fullUri = new Uri(fullPath);
			Uri baseUri = new Uri(basePath);

			Uri relativeUri = baseUri.MakeRelativeUri(fullUri);
			return Uri.UnescapeDataString(relativeUri.ToString());
		}
	}
}
