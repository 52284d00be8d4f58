/*
 * Stores the settings of the main surface structure symbol as parallel arrays, one per attribute,
 * each sized NUMBER_MAINSYMBOL_DEF and indexed by definition number. The constructor allocates
 * every array. The properties hand out the arrays themselves, so callers read and write elements
 * in place, and Copy overwrites this object's elements from another instance. Only roughness
 * spacing and profile angle can have their whole array replaced through a setter.
 */
using DraveTraLibrary;

namespace DraveTra.QuaneRa
{
    /*Information regarding the main surface structure symbol
     */
    public class OptionMainSymbol
    {
        /// <summary>
        /// Sizes every array in the constructor and bounds the loop in Copy; with the value 1, each
        /// array has exactly one element, at index 0.
        /// </summary>
        public const int NUMBER_MAINSYMBOL_DEF = 1;
        /// <summary>
        /// Type, lay direction and profile direction are integer codes that start at 0 in a new
        /// instance.
        /// </summary>
        private int[] m_MainSymbol_Type;
        private int[] m_MainSymbol_DirectionOfLay;
        private int[] m_MainSymbol_ProfileDirection;
        /// <summary>
        /// Roughness, allowance, production method, sampling length and the other roughness value
        /// are text; each is null until a caller assigns it through the array getters.
        /// </summary>
        private string[] m_MainSymbol_MaximumRoughness;
        private string[] m_MainSymbol_MinimumRoughness;
        private string[] m_MainSymbol_MaterialRemovalAllowance;
        private string[] m_MainSymbol_ProductionMethod;
        private string[] m_MainSymbol_SamplingLength;
        private string[] m_MainSymbol_OtherRoughnessValue;
        // Roughness spacing
        private string[] m_MainSymbol_RoughnessSpacingValue;

        private double[] m_MainSymbol_ProfileAngle;

        public int[] MainSymbol_Type
        {
            get { return m_MainSymbol_Type; }
        }
        public int[] MainSymbol_DirectionOfLay
        {
            get { return m_MainSymbol_DirectionOfLay; }
        }
        public int[] MainSymbol_ProfileDirection
        {
            get { return m_MainSymbol_ProfileDirection; }
        }
        public string[] MainSymbol_MaximumRoughness
        {
            get { return m_MainSymbol_MaximumRoughness; }
        }
        public string[] MainSymbol_MinimumRoughness
        {
            get { return m_MainSymbol_MinimumRoughness; }
        }
        public string[] MainSymbol_MaterialRemovalAllowance
        {
            get { return m_MainSymbol_MaterialRemovalAllowance; }
        }
        public string[] MainSymbol_ProductionMethod
        {
            get { return m_MainSymbol_ProductionMethod; }
        }
        public string[] MainSymbol_SamplingLength
        {
            get { return m_MainSymbol_SamplingLength; }
        }
        public string[] MainSymbol_OtherRoughnessValue
        {
            get { return m_MainSymbol_OtherRoughnessValue; }
        }
        /// <summary>
        /// The setter takes the caller's array as is, with no length check. Copy indexes up to
        /// NUMBER_MAINSYMBOL_DEF - 1, so a shorter array on either side makes Copy throw
        /// IndexOutOfRangeException.
        /// </summary>
        public string[] MainSymbol_RoughnessSpacing
        {
            get { return m_MainSymbol_RoughnessSpacingValue; }
            set { m_MainSymbol_RoughnessSpacingValue = value; }
        }
        /// <summary>
        /// Same rule as the roughness spacing setter: the replacing array must hold at least
        /// NUMBER_MAINSYMBOL_DEF elements for Copy to work.
        /// </summary>
        public double[] MainSymbol_ProfileAngle
        {
            get { return m_MainSymbol_ProfileAngle; }
            set { m_MainSymbol_ProfileAngle = value; }
        }
        /// <summary>
        /// Writes element by element into the arrays this object already owns rather than taking
        /// the source's arrays, so later edits to oMainSymbol's arrays do not show up here. Strings
        /// end up shared by reference, and a null argument throws NullReferenceException.
        /// </summary>
        public void Copy(OptionMainSymbol oMainSymbol)
        {
            for (int i = 0; (i < NUMBER_MAINSYMBOL_DEF); i++)
            {
                m_MainSymbol_Type[i] = oMainSymbol.MainSymbol_Type[i];
                m_MainSymbol_DirectionOfLay[i] = oMainSymbol.m_MainSymbol_DirectionOfLay[i];
                m_MainSymbol_MaximumRoughness[i] = oMainSymbol.m_MainSymbol_MaximumRoughness[i];
                m_MainSymbol_MinimumRoughness[i] = oMainSymbol.m_MainSymbol_MinimumRoughness[i];
                m_MainSymbol_MaterialRemovalAllowance[i] = oMainSymbol.m_MainSymbol_MaterialRemovalAllowance[i];
                m_MainSymbol_ProductionMethod[i] = oMainSymbol.m_MainSymbol_ProductionMethod[i];
                m_MainSymbol_SamplingLength[i] = oMainSymbol.m_MainSymbol_SamplingLength[i];
                m_MainSymbol_OtherRoughnessValue[i] = oMainSymbol.m_MainSymbol_OtherRoughnessValue[i];
                m_MainSymbol_RoughnessSpacingValue[i] = oMainSymbol.m_MainSymbol_RoughnessSpacingValue[i];
                m_MainSymbol_ProfileDirection[i] = oMainSymbol.m_MainSymbol_ProfileDirection[i];
                m_MainSymbol_ProfileAngle[i] = oMainSymbol.m_MainSymbol_ProfileAngle[i];
            }
        }

        /// <summary>
        /// Allocates every array so that a new instance has no null arrays; elements start at 0 for
        /// int and double and null for string.
        /// </summary>
        public OptionMainSymbol()
        {
            m_MainSymbol_Type = new int[NUMBER_MAINSYMBOL_DEF];
            m_MainSymbol_DirectionOfLay = new int[NUMBER_MAINSYMBOL_DEF];
            m_MainSymbol_ProfileDirection = new int[NUMBER_MAINSYMBOL_DEF];
            m_MainSymbol_MaximumRoughness = new string[NUMBER_MAINSYMBOL_DEF];
            m_MainSymbol_MinimumRoughness = new string[NUMBER_MAINSYMBOL_DEF];
            m_MainSymbol_MaterialRemovalAllowance = new string[NUMBER_MAINSYMBOL_DEF];
            m_MainSymbol_ProductionMethod = new string[NUMBER_MAINSYMBOL_DEF];
            m_MainSymbol_SamplingLength = new string[NUMBER_MAINSYMBOL_DEF];
            m_MainSymbol_OtherRoughnessValue = new string[NUMBER_MAINSYMBOL_DEF];
            m_MainSymbol_RoughnessSpacingValue = new string[NUMBER_MAINSYMBOL_DEF];
            m_MainSymbol_ProfileAngle = new double[NUMBER_MAINSYMBOL_DEF];
        }
    }
}
