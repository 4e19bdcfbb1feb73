/*
 * Maps a list of ClubPointsData to an XML collection named ClubPointsList, with each item written
 * as a ClubPoints element and no namespace.
 */
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace DataModel.Serialization.Competition.Data;

[CollectionDataContract(Name = "ClubPointsList", ItemName = "ClubPoints", Namespace = "")]
public class ClubPointsList : List<ClubPointsData>
{
}
