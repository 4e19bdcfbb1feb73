/*
 * Maps a list of categories to a Categories element, with one Category element per item.
 */
using System.Runtime.Serialization;

namespace DataModel.Serialization.Competition.Data
{
    [CollectionDataContract(Name = "Categories", Namespace = "", ItemName = "Category")]
    public class CategoryList : List<CategoryData>;
}
