/*
 * Saves and loads a list of disqualifications as UTF-8 lines of the form rule;reason. Saving
 * reports failures through the dialog service instead of throwing, while loading lets exceptions
 * reach the caller.
 */
using System.Text;
using SwimMeetManager.Core.Services;

namespace DataModel.Serialization;

public class DisqualificationsSerializer
{
    private const char Demiliter = ';';
    private readonly IDialogService dialogService;

    public DisqualificationsSerializer(IDialogService dialogService)
    {
        this.dialogService = dialogService;
    }

    public void Serialize(string? filePath, IEnumerable<Disqualification> disqualifications)
    {
        try
        {
            // A null or empty path writes nothing and shows no error.
            if (!string.IsNullOrEmpty(filePath))
            {
                using FileStream fs = new FileStream(filePath, FileMode.Create, FileAccess.Write);
                using StreamWriter sw = new StreamWriter(fs, Encoding.UTF8);
                foreach (Disqualification disqualification in disqualifications)
                {
                    // The argument order puts the delimiter between rule and reason, because index
                    // 2 is the separator.
                    sw.WriteLine("{0}{2}{1}", disqualification.Rule, disqualification.Reason, Demiliter);
                }
            }
        }
        catch (Exception ex)
        {
            dialogService.ShowError(ex, "Nepodařilo se uložit seznam diskvalifikací");
        }
    }

    public List<Disqualification> Deserialize(string? filePath)
    {
        List<Disqualification>? items = [];
        using FileStream fs = new FileStream(filePath, FileMode.Open, FileAccess.Read);
        using StreamReader sr = new StreamReader(fs, Encoding.UTF8);
        while (!sr.EndOfStream)
        {
            string[]? rec = sr.ReadLine()?.Split(Demiliter);
            // Lines with no delimiter are skipped, and only the first two fields are used. A line
            // is kept when either trimmed field is non-empty, so ";" alone is dropped.
            if (rec != null && rec.Length > 1)
            {
                string rule = rec[0].Trim();
                string reason = rec[1].Trim();
                if (!string.IsNullOrEmpty(rule) || !string.IsNullOrEmpty(reason))
                {
                    items!.Add(new(rule, reason));
                }
            }
        }

        return items;
    }
}
