/*
 * Represents one row of the online results display: string properties bound to the view, plus
 * LengthNumber, PositionNumber and TimeSpan, which drive ordering. Empty builds a placeholder row
 * for a lane. ComparePosition orders rows with the most lengths first, then by position, time and
 * lane.
 */
using System;

namespace SwimMeetManager.Views.Wpf.ViewModels.OnlineResults
{
    public class Result : PropertyChangedNotification
    {
        public Result(long id)
        {
            Id = id;
        }

        public long Id { get; }
        public bool IsEmpty { get; private set; }
        public int Lane { get => GetValue(() => Lane); set => SetValue(() => Lane, value); }
        public string Name { get => GetValue(() => Name); set => SetValue(() => Name, value); }
        public string BirthYear { get => GetValue(() => BirthYear); set => SetValue(() => BirthYear, value); }
        public string Club { get => GetValue(() => Club); set => SetValue(() => Club, value); }
        public string Reaction { get => GetValue(() => Reaction); set => SetValue(() => Reaction, value); }
        public string Time { get => GetValue(() => Time); set => SetValue(() => Time, value); }
        public string Position { get => GetValue(() => Position); set => SetValue(() => Position, value); }
        public string Length { get => GetValue(() => Length); set => SetValue(() => Length, value); }

        public int LengthNumber { get; set; }
        public int PositionNumber { get; set; }
        public TimeSpan TimeSpan { get; set; }

        /// <summary>
        /// The placeholder has Id 0 and IsEmpty set; all other values keep their defaults.
        /// </summary>
        public static Result Empty(int lane)
        {
            return new Result(0) { Lane = lane, IsEmpty = true };
        }

        /// <summary>
        /// Example: with equal lengths, r1 at position 0 and r2 at 2 gives MaxValue against 2, so
        /// r1 sorts after r2. Equal positions, including both 0, fall back to time and then lane.
        /// </summary>
        public static int ComparePosition(Result r1, Result r2)
        {
            var l1 = r1.LengthNumber;
            var l2 = r2.LengthNumber;

            if (l1 != l2)
            {
                // The arguments are reversed, so more lengths come first: 5 against 4 returns -1
                // and r1 leads.
                return l2.CompareTo(l1);
            }

            var p1 = r1.PositionNumber;
            var p2 = r2.PositionNumber;

            if (p1 == p2)
            {
                if (r1.TimeSpan == r2.TimeSpan)
                {
                    return r1.Lane.CompareTo(r2.Lane);
                }

                return r1.TimeSpan.CompareTo(r2.TimeSpan);
            }
            
            // Position 0 means unranked and is pushed behind every ranked row.
            p1 = p1 == 0 ? int.MaxValue : p1;
            p2 = p2 == 0 ? int.MaxValue : p2;

            return p1.CompareTo(p2);
        }
    }
}
