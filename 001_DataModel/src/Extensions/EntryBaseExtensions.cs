namespace DataModel.Extensions
{
    public static class EntryBaseExtensions
    {
        /// <summary>
        /// Metoda zruší odhlášení startu.
        /// </summary>
        public static void CancelWithdrawEntry(this EntryBase entry)
        {
            // Entries withdrawn by Competitor.Withdraw keep the competitor's Withdrawn flag; this
            // resets only the entry.
            entry.Withdrawn = false;
        }

        /// <summary>
        /// Metoda zruší označení za postupujícího a postup do dalšího kola.
        /// </summary>
        public static void CancelEntryQualified(this EntryBase entry)
        {
            // Clears both flags together so qualification and moving on to the next round never
            // disagree.
            entry.Qualified = false;
            entry.GoToNexRound = false;
        }
    }
}
