namespace DataModel.Pdf.Data
{
    /// <summary>
    /// Title of a heat in a start list: its name and the event's heat count, e.g. "Rozplavba 2/5".
    /// </summary>
    public class HeatTitle
    {
        public Heat Heat { get; }
        public int HeatsCount { get; }

        public HeatTitle(Heat heat, int heatsCount)
        {
            Heat = heat;
            HeatsCount = heatsCount;
        }

        public override string ToString() => $"{Heat.Name}/{HeatsCount}";
    }
}
