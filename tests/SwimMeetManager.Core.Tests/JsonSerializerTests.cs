/*
 * Round-trips a settings object through the core JsonSerializer and a temp file. It shows that
 * only DataMember properties are written and read back, and that nested lists of data contracts
 * keep their order.
 */
using System.Runtime.Serialization;
using SwimMeetManager.Core.Data;

namespace SwimMeetManager.Core.Tests;

public class JsonSerializerTests
{
    [DataContract(Name = "Distance")]
    public class DistanceItem
    {
        [DataMember(Order = 1)]
        public string Name { get; set; } = string.Empty;

        [DataMember(Order = 2)]
        public int Length { get; set; }
    }

    [DataContract]
    public class AppSettings
    {
        [DataMember(Order = 1)]
        public string? OmegaBackupFolderPath { get; set; }

        [DataMember(Order = 2)]
        public DateTime LastBackup { get; set; }

        [DataMember(Order = 3)]
        public List<DistanceItem> Distances { get; set; } = [];

        /// <summary>
        /// This property has no DataMember attribute, so the serializer neither writes it nor sets
        /// it when reading.
        /// </summary>
        public string Computed { get; set; } = "initialized";
    }

    [Fact]
    public void SerializeThenDeserialize_KeepsTheDataMembers_AndOnlyThem()
    {
        string path = Path.Combine(Path.GetTempPath(), $"core-settings-{Guid.NewGuid():N}.json");
        JsonSerializer serializer = new();
        AppSettings settings = new()
        {
            OmegaBackupFolderPath = @"C:\Omega\Zálohy",
            LastBackup = new DateTime(2026, 3, 7, 18, 30, 0, DateTimeKind.Utc),
            Distances = [new() { Name = "100", Length = 100 }, new() { Name = "4x50", Length = 200 }],
            Computed = "changed",
        };

        try
        {
            using (var stream = File.Open(path, FileMode.Create))
            {
                serializer.Serialize(stream, settings);
            }

            // Checks the raw file text, so the test fails if the property name appears anywhere in
            // the output.
            Assert.DoesNotContain("Computed", File.ReadAllText(path));

            AppSettings read;
            using (var stream = File.OpenRead(path))
            {
                read = serializer.Deserialize<AppSettings>(stream);
            }

            Assert.Equal(settings.OmegaBackupFolderPath, read.OmegaBackupFolderPath);
            // DateTime equality compares ticks only and ignores Kind, so this passes even if the
            // value is not read back as Utc.
            Assert.Equal(settings.LastBackup, read.LastBackup);
            // These two Select checks also show that the list order survives the round trip.
            Assert.Equal(["100", "4x50"], read.Distances.Select(d => d.Name));
            Assert.Equal([100, 200], read.Distances.Select(d => d.Length));
            // Reading runs no initializer, which is why the callers initialize after reading.
            Assert.Null(read.Computed);
        }
        finally
        {
            File.Delete(path);
        }
    }
}
