using System.Globalization;

namespace DataModel.Serialization.Competition;

/// <summary>
/// Backups of the open competition in a folder, after the settings: every <see cref="Configuration.AppSettings.BackupInterval"/>
/// minutes (0 = no backups) the competition is saved as "name_yyyyMMdd_HHmmss" with the competition file's extension, and
/// only the newest <see cref="Configuration.AppSettings.BackupCount"/> backups of the competition are kept (0 = all).
/// </summary>
public class CompetitionBackups
{
    private const string StampFormat = "yyyyMMdd_HHmmss";

    private readonly DataContext context;
    private readonly Settings settings;

    public CompetitionBackups(DataContext context, Settings settings, string folder)
    {
        this.context = context;
        this.settings = settings;
        Folder = folder;
    }

    public string Folder { get; }

    public bool IsEnabled => settings.App.BackupInterval > 0;

    /// <summary>
    /// True when backups are on and the interval has passed since the last one.
    /// </summary>
    public bool IsDue(DateTime lastBackup, DateTime now) => IsEnabled && now - lastBackup >= TimeSpan.FromMinutes(settings.App.BackupInterval);

    /// <summary>
    /// Saves the open competition as a backup of the competition file and removes the backups above the kept count.
    /// </summary>
    public string Backup(string competitionPath, DateTime now)
    {
        Directory.CreateDirectory(Folder);
        string path = Path.Combine(Folder, Path.GetFileNameWithoutExtension(competitionPath) + "_" + now.ToString(StampFormat, CultureInfo.InvariantCulture)
                                           + Path.GetExtension(competitionPath));
        new CompetitionFileWriter(context).Save(path);

        if (settings.App.BackupCount > 0)
        {
            foreach (BackupFile old in GetBackups(competitionPath).Skip(settings.App.BackupCount))
            {
                File.Delete(old.Path);
            }
        }

        return path;
    }

    /// <summary>
    /// The backups of the competition file, the newest first.
    /// </summary>
    public List<BackupFile> GetBackups(string competitionPath)
    {
        string name = Path.GetFileNameWithoutExtension(competitionPath) + "_";
        List<BackupFile> backups = [];
        if (!Directory.Exists(Folder))
        {
            return backups;
        }

        foreach (string path in Directory.GetFiles(Folder, name + "*" + Path.GetExtension(competitionPath)))
        {
            string stamp = Path.GetFileNameWithoutExtension(path)[name.Length..];
            if (DateTime.TryParseExact(stamp, StampFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, out DateTime created))
            {
                backups.Add(new BackupFile(path, created));
            }
        }

        return backups.OrderByDescending(b => b.Created).ToList();
    }

    /// <summary>
    /// Puts the backup in place of the competition file and opens it.
    /// </summary>
    public void Restore(string backupPath, string competitionPath)
    {
        File.Copy(backupPath, competitionPath, true);
        new CompetitionFileReader(context, settings).Load(competitionPath);
    }
}

public record BackupFile(string Path, DateTime Created);
