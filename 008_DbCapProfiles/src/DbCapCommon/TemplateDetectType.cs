/*
 * Carries the settings of one template detection type between client and service as a data
 * contract. The initializers give a new instance its starting values, such as the 5 to 9 digit
 * range and 100 for FloatingDistanceConst. DataContractSerializer skips initializers, so after
 * deserializing, a member missing from the message holds null or 0 instead.
 */
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace DbCapCommon
{
    /// <summary>
    /// One [TypeN] section of a template detection configuration. Country starts empty, never
    /// null, because TemplateDetectTypes.Write reads it.
    /// </summary>
    [DataContract]
    public class TemplateDetectType
    {
        [DataMember(IsRequired = false)]
        public string TemplateType { get; set; } = "";
        [DataMember(IsRequired = false)]
        public string Format { get; set; } = "";
        [DataMember(IsRequired = false)]
        public string DisplayName { get; set; } = "";
        [DataMember(IsRequired = false)]
        public int Locate { get; set; } = 0;
        [DataMember(IsRequired = false)]
        public int FloatingDistanceConst { get; set; } = 100;
        [DataMember(IsRequired = false)]
        public string Country { get; set; } = "";
        [DataMember(IsRequired = false)]
        public int MinDigits { get; set; } = 5;
        [DataMember(IsRequired = false)]
        public int MaxDigits { get; set; } = 9;
        [DataMember(IsRequired = false)]
        public string DelimsAllowed { get; set; } = "";
        [DataMember(IsRequired = false)]
        public bool SpacesAllowed { get; set; } = false;
        [DataMember(IsRequired = false)]
        public string CountryFormat { get; set; } = "";
        /// <summary>
        /// Starts as an empty list, so code can add search strings to a new instance without first
        /// assigning a list.
        /// </summary>
        [DataMember(IsRequired = false)]
        public List<string> SearchStrings { get; set; } = new List<string>();
    }
}
