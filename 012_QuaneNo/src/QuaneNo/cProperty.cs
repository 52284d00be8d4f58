namespace QuaneNo {
    /// <summary>
    /// Holds one property's text twice: the raw value as entered and its evaluated result. Both are
    /// stored as given, with no checks.
    /// </summary>
    public class cProperty {
        ///<summary>Property value</summary>
        public string RawValue;

        public string EvaluatedValue;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="RawValue">Raw value of property</param>
        /// <param name="EvaluatedValue">Evaluated value of property</param>
        public cProperty(string RawValue, string EvaluatedValue) {
            this.RawValue = RawValue;
            this.EvaluatedValue = EvaluatedValue;
        }
    }
}
