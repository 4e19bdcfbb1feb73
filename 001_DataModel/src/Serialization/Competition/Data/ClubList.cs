/*
 * Maps a list of clubs to a Clubs element, with one Club element per item.
 */
using System.Runtime.Serialization;

namespace DataModel.Serialization.Competition.Data
{
    [CollectionDataContract(Name = "Clubs", Namespace = "", ItemName = "Club")]
    public class ClubList : List<ClubData>;
}
