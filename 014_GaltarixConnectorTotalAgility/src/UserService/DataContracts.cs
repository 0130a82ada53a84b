// Data contracts of the UserService proxy that its operations and classes name but the generated files do not hold.
namespace Galtarix.Connector.TotalAgility.UserService
{
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Runtime.Serialization;

    [DataContract(Name = "LoggedOnUserCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class LoggedOnUserCollection
    {
    }

    [DataContract(Name = "UserIdentityWithPassword", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class UserIdentityWithPassword : IExtensibleDataObject, INotifyPropertyChanged
    {
        /// <summary>
        /// Holds elements the service sends that this contract does not declare, so a
        /// read-then-send round trip keeps them; it carries no DataMember attribute.
        /// </summary>
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        /// <summary>
        /// The data contract serializer fills and writes this through IExtensibleDataObject.
        /// </summary>
        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// With no Order set, UserId is written first, followed by Orders 1 to 3; IsRequired makes
        /// deserialization fail when the element is absent.
        /// </summary>
        [DataMember(IsRequired = true)]
        public string UserId { get; set; }

        [DataMember(IsRequired = true, Order = 1)]
        public string Password { get; set; }

        [DataMember(IsRequired = true, Order = 2)]
        public short LogOnProtocol { get; set; }

        [DataMember(IsRequired = true, Order = 3)]
        public bool UnconditionalLogOn { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            // The null-conditional call makes raising a no-op when nothing is subscribed.
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [DataContract(Name = "UserSettings", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class UserSettings
    {
    }
}
