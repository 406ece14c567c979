/*
 * Carries two identifier strings and an activation state through DataContractSerializer under the
 * contract name and namespace given; the class name can change freely, but the members travel
 * under their own names.
 */
namespace VelveVik.OutlookAddin.VelveVikServiceReference {
    // Client side of the service's data contract: same name, namespace and members on the wire.
    [System.Runtime.Serialization.DataContractAttribute(Name="FTVelveVikServiceData", Namespace="http://schemas.datacontract.org/2004/07/VelveVik.ServiceLibrary")]
    public partial class FTVelveVikServiceData {
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string EntryID { get; set; }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string StoreID { get; set; }
        
        /// <summary>
        /// When this element is absent, or the object is newly created, the value is 0, which is
        /// Activated.
        /// </summary>
        [System.Runtime.Serialization.DataMemberAttribute()]
        public ActivationState ProductActivation { get; set; }
        
        [System.Runtime.Serialization.DataContractAttribute(Name="FTVelveVikServiceData.ActivationState", Namespace="http://schemas.datacontract.org/2004/07/VelveVik.ServiceLibrary")]
        public enum ActivationState {
            /// <summary>
            /// Members travel by name, not by number, so renaming one breaks the exchange while
            /// renumbering does not. A value with no EnumMember attribute cannot be serialized.
            /// </summary>
            [System.Runtime.Serialization.EnumMemberAttribute()]
            Activated = 0,
            [System.Runtime.Serialization.EnumMemberAttribute()]
            Trial = 1,
            [System.Runtime.Serialization.EnumMemberAttribute()]
            TrialExpired = 2,
        }
    }
}
