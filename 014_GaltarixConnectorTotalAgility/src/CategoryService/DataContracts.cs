// Data contracts of the CategoryService proxy that its operations and classes name but the generated files do not hold.
namespace Galtarix.Connector.TotalAgility.CategoryService
{
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Runtime.Serialization;

    [DataContract(Name = "Category", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class Category
    {
    }
}
