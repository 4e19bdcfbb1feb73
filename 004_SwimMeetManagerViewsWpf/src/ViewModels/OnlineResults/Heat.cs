/*
 * Holds one heat of an event. Its identifiers, numbers, names and split length are fixed by the
 * constructor, and its results are added afterwards.
 */
using System.Collections.Generic;

namespace SwimMeetManager.Views.Wpf.ViewModels.OnlineResults
{
    public class Heat
    {
        public Heat(long eventId, long heatId, int eventNumber, int heatNumber, string eventName, string heatName, int splitLength)
        {
            EventId = eventId;
            HeatId = heatId;
            EventNumber = eventNumber;
            HeatNumber = heatNumber;
            EventName = eventName;
            HeatName = heatName;
            SplitLength = splitLength;
        }

        /// <summary>
        /// The property is getter-only, but the list itself can change. It starts empty and is the
        /// only part of a Heat that callers fill in after construction.
        /// </summary>
        public List<Result> Results { get; } = new List<Result>();

        public long EventId { get; }
        public long HeatId { get; }
        public int EventNumber { get; }
        public int HeatNumber { get; }
        public string EventName { get; }
        public string HeatName { get; }
        public int SplitLength { get; }
    }
}
