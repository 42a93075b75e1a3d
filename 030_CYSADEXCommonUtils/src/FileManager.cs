/*
 * Chooses and remembers where project and Excel files are read and written, and saves the current
 * project. The open, save and Excel-export dialogs each start in a folder taken from DataFolder or
 * from a given file. Every confirmed choice writes the chosen folder back to the application
 * settings through DefaultFolder, so the next dialog opens there. SaveProject(bool) gathers the
 * current project, fills a missing market area, and asks for a target file unless a direct save is
 * possible. It then hands the file to the private SaveProject(FileInfo), which writes it and
 * announces the new file. Settings and services come from the service locator, which must be
 * configured before the type is first used.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using CYSADEX.Core;
using CYSADEX.Core.Forms;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Model.Projects;
using CYSADEX.Core.Services;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using CommonServiceLocator;

namespace CYSADEX.Common.Utils
{
    public static class FileManager
    {
        /// <summary>
        /// Resolved once in the static constructor; if the service locator is not configured at
        /// that point, the type initializer fails and every later use of FileManager throws.
        /// </summary>
        private static readonly ISettingsService SettingsService;

        /// <summary>
        /// Set only after a save through the dialog, to the chosen name without extension, e.g.
        /// "Plant.txpx" gives "Plant"; direct saves leave it unchanged.
        /// </summary>
        public static string LastSavedFileName { get; set; }

        static FileManager()
        {
            SettingsService = ServiceLocator.Current.GetInstance<ISettingsService>();
        }

        /// <summary>
        /// Reads the folder from the saved settings, but writes into the unsaved settings and saves
        /// at once, so an assigned folder is persisted immediately.
        /// </summary>
        private static string DefaultFolder
        {
            get { return SettingsService.GetSettings<SettingsApplicationData>().DataFolder; }
            set
            {
                var settingsService = SettingsService;
                settingsService.GetUnsavedSettings<SettingsApplicationData>().DataFolder = value;
                settingsService.Save<SettingsApplicationData>();
            }
        }

        public static FileInfo OpenFile()
        {
            using (var dialog = new OpenFileDialog())
            {
                InitDialog(dialog);
                if (dialog.ShowDialog() != DialogResult.OK)
                {
                    return null;
                }
                // Only the first selected name is used, and that file's folder becomes the new
                // default.
                var file = new FileInfo(dialog.FileNames.First());
                DefaultFolder = file.DirectoryName;
                return file;
            }
        }

        public static FileInfo SaveFile(FileInfo defaultFile)
        {
            using (var dialog = new SaveFileDialog())
            {
                InitDialog(dialog, defaultFile);
                if (dialog.ShowDialog() == DialogResult.OK)
                {
                    var file = new FileInfo(dialog.FileNames.First());
                    DefaultFolder = file.DirectoryName;
                    return file;
                }
                return null;
            }
        }

        public static FileInfo ExcelExportFile()
        {
            using (var dialog = new SaveFileDialog())
            {
                dialog.AutoUpgradeEnabled = true;
                dialog.Filter = DialogFilter.Excel;
                dialog.RestoreDirectory = true;
                // Uses its own Excel filter and never prefills a file name; it starts in
                // DataFolder like a dialog without a default file.
                dialog.InitialDirectory = DataFolder().FullName;
                if (dialog.ShowDialog() != DialogResult.OK)
                {
                    return null;
                }
                var file = new FileInfo(dialog.FileNames.First());
                DefaultFolder = file.DirectoryName;
                return file;
            }
        }

        private static void InitDialog(FileDialog dialog, FileInfo defaultFile = null)
        {
            dialog.AutoUpgradeEnabled = true;
            dialog.Filter = DialogFilter.CYSADEX;
            // RestoreDirectory makes the dialog put the process working directory back after it
            // closes, so browsing does not change how relative paths resolve elsewhere.
            dialog.RestoreDirectory = true;
            // A default file opens the dialog in that file's folder with its name prefilled;
            // otherwise the dialog starts in DataFolder with no name.
            if (defaultFile != null)
            {
                dialog.InitialDirectory = defaultFile.DirectoryName;
                dialog.FileName = defaultFile.Name;
            }
            else
            {
                dialog.InitialDirectory = DataFolder().FullName;
            }
        }

        private static string CleanPath(string input)
        {
            // Strips every character Windows forbids in file names, e.g. "A/B: Hall?" becomes "AB
            // Hall"; dots and spaces are kept.
            return System.Text.RegularExpressions.Regex.Replace(input, @"[\\/:*?""<>|]", string.Empty);
        }

        // A system without a shared public Documents folder gives an empty path; the user's own Documents folder stands in.
        private static string PublicDocuments => Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) is var common && common.Length > 0 ? common : Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments);

        /// <summary>
        /// Falls back to PublicDocuments in three cases: no stored folder, a stored path that
        /// DirectoryInfo rejects (the exception is swallowed), or a folder that no longer exists.
        /// </summary>
        public static DirectoryInfo DataFolder()
        {
            if (string.IsNullOrEmpty(DefaultFolder))
            {
                return new DirectoryInfo(PublicDocuments);
            }
            DirectoryInfo folder;
            try
            {
                folder = new DirectoryInfo(DefaultFolder);
            }
            catch
            {
                folder = null;
            }
            if (folder != null && !folder.Exists)
            {
                folder = null;
            }
            return folder 
                ?? new DirectoryInfo(PublicDocuments);
        }

        public static bool SaveProject(bool skipDialog)
        {
            // Processes pending window messages before the project is read, so work already queued
            // on the UI thread runs first.
            Application.DoEvents();
            try
            {
                var projectItem = ServiceLocator.Current.GetInstance<IProjectService>().GetProjectItem();
                // A project without a market area receives the configured country's market area
                // before it is written.
                if (projectItem.MarketArea == null)
                {
                    projectItem.MarketArea = SettingsService.GetSettings<SettingsUnitsData>().CountryObject.Marketarea4Country;
                }

                // A direct save needs an existing source file; it shows no dialog and leaves
                // LastSavedFileName unchanged.
                if (skipDialog && projectItem.SourceFile != null)
                {
                    SaveProject(projectItem.SourceFile);
                    return true;
                }

                // The dialog is prefilled with the project's source file, or with a name built
                // from the project title in DataFolder.
                FileInfo defaultFile;
                if (projectItem.SourceFile != null)
                {
                    defaultFile = projectItem.SourceFile;
                }
                else
                {
                    defaultFile = GetDefaultSaveFileInfo(projectItem);
                }

                var fileToWrite = SaveFile(defaultFile);
                if (fileToWrite == null)
                {
                    // A cancelled dialog ends the save with false, and nothing is written.
                    return false;
                }
                SaveProject(fileToWrite);
                LastSavedFileName = Path.GetFileNameWithoutExtension(fileToWrite.Name);
                return true;
            }
            catch (Exception ex)
            {
                // Any failure, including from the settings lookup or the write, is shown to the
                // user and reported as false instead of being rethrown.
                ExceptionDialog.Show(ex, true);
                return false;
            }
        }

        private static void SaveProject(FileInfo fileInfo)
        {
            using (new Pastime(ServiceLocator.Current.GetInstance<ITranslatingService>().Translate("Save"), false))
            {
                var projectService = ServiceLocator.Current.GetInstance<IProjectService>();
                // The previous flag is kept and restored in finally, so the service returns to its
                // earlier mode even when the save throws.
                var lastValue = projectService.DoNotCloneData;
                try
                {
                    projectService.DoNotCloneData = true;  // Source of the file is the project itself for manual save
                    projectService.SaveProject(fileInfo);
                }
                finally
                {
                    projectService.DoNotCloneData = lastValue;
                }
            }
            // Reached only after a successful write, since an exception leaves the method before
            // this point.
            ServiceLocator.Current.GetInstance<INotificationService>().Publish(new ProjectFileInfoChangedMessage(fileInfo));
        }

        public static FileInfo GetDefaultSaveFileInfo(ProjectItem projectItem)
        {
            // The extension is appended before cleaning, so a title of "Hall 1/2" gives "Hall
            // 12.txpx" inside DataFolder.
            var fileName = CleanPath(projectItem.Title + ".txpx");
            return new FileInfo(Path.Combine(DataFolder().FullName, fileName));
        }

        /// <summary>
        /// Builds FileDialog.Filter strings from description and pattern pairs joined by "|",
        /// translating the descriptions each time a property is read.
        /// </summary>
        private static class DialogFilter
        {
            private static readonly System.Collections.Generic.Dictionary<string, string> CysadexFileTypes = new System.Collections.Generic.Dictionary<string, string>
            {
                { "txpx", "CYSADEX Project" },
                { "*", "All files" },
            };

            private static readonly System.Collections.Generic.Dictionary<string, string> ExcelFileTypes = new System.Collections.Generic.Dictionary<string, string>
            {
                { "xlsx", "Excel Workbook" },
                { "xls", "Excel 97-2003 Workbook" },
            };

            public static string CYSADEX
            {
                get
                {
                    var translatingService = ServiceLocator.Current.GetInstance<ITranslatingService>();
                    // For the project table this gives "<translated CYSADEX Project>
                    // (*.txpx)|*.txpx|<translated All files> (*.*)|*.*".
                    return string.Join("|", CysadexFileTypes.Select(i => $"{translatingService.Translate(i.Value)} (*.{i.Key})|*.{i.Key}"));
                }
            }

            public static string Excel
            {
                get
                {
                    var translatingService = ServiceLocator.Current.GetInstance<ITranslatingService>();
                    return string.Join("|", ExcelFileTypes.Select(i => $"{translatingService.Translate(i.Value)} (*.{i.Key})|*.{i.Key}"));
                }
            }
        }
    }
}
