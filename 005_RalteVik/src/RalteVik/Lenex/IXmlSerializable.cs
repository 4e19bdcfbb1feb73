/*
 * Lets a model object build its own LINQ to XML element through a single Serialize call.
 */
using System.Xml.Linq;

namespace RalteVik.Lenex;

public interface IXmlSerializable
{
    XElement Serialize();
}
