/*
 * Serializes a list of long IDs as Ids with one Id element per value.
 */
using System.Runtime.Serialization;

namespace DataModel.Serialization.Competition.Data
{
    [CollectionDataContract(Name = "Ids", Namespace = "", ItemName = "Id")]
    public class IdList : List<long>
    {

    }
}
