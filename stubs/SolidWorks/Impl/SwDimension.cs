// Stand-in for a SolidWorks Dimension: value and tolerance (type, fits, limits) are stored in
// the document; in a part the value may differ per configuration.
using System.Globalization;
using System.IO;
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    public class SwDimension : Dimension
    {
        private readonly SwDocument document;
        private readonly string featureName;

        /// <summary>featureName: the feature of a part that owns it (null in a drawing).</summary>
        public SwDimension(SwDocument document, DimensionData data, string featureName = null)
        {
            this.document = document;
            Data = data;
            this.featureName = featureName;
        }

        public DimensionData Data { get; }

        /// <summary>swDimensionDrivenState_e: 1 driven, 2 driving.</summary>
        public int DrivenState => Data.Driven ? 1 : 2;

        /// <summary>In a part "D1@Sketch1@Part.sldprt", in a drawing its name.</summary>
        public string FullName => featureName == null ? Data.Name : GetNameForSelection() + Path.GetExtension(document.PathName);

        /// <summary>"D1@Sketch1@Part", as SelectByID2 finds it.</summary>
        public string GetNameForSelection() => Name + "@" + featureName + "@" + Path.GetFileNameWithoutExtension(document.PathName);

        public string Name
        {
            get { return Data.Name; }
            set { Data.Name = value; document.Dirty = true; }
        }

        public bool ReadOnly
        {
            get { return Data.ReadOnly; }
            set { Data.ReadOnly = value; document.Dirty = true; }
        }

        /// <summary>The value in the active configuration.</summary>
        public double SystemValue
        {
            get { return GetSystemValue2(""); }
            set { Data.Value = value; Data.ConfigurationValues.Clear(); document.Dirty = true; }
        }

        public object Tolerance => new SwDimensionTolerance(document, Data);

        /// <summary>The value in the named configuration ("" the active one): its own, else that of
        /// the configuration it was derived from, else the dimension's value.</summary>
        public double GetSystemValue2(string Config_name)
        {
            string name = string.IsNullOrEmpty(Config_name) ? document.Data.ActiveConfiguration : Config_name;
            while (!string.IsNullOrEmpty(name))
            {
                PropertyData value = Data.ConfigurationValues.FirstOrDefault(v => v.Name == name);
                if (value != null)
                    return double.Parse(value.Value, CultureInfo.InvariantCulture);
                name = document.Data.Configurations.FirstOrDefault(c => c.Name == name)?.Parent;
            }
            return Data.Value;
        }

        /// <summary>The fits as one text "shaft.hole" (lower.upper, as 015's fit dialog joins
        /// them); "" without a fit.</summary>
        public string GetToleranceFitValues()
        {
            if (string.IsNullOrEmpty(Data.HoleFit) && string.IsNullOrEmpty(Data.ShaftFit))
                return "";
            return Data.ShaftFit + "." + Data.HoleFit;
        }

        public int GetToleranceType() => Data.ToleranceType;

        /// <summary>The lower and upper deviation.</summary>
        public object GetToleranceValues() => new[] { Data.ToleranceMin, Data.ToleranceMax };

        /// <summary>swSetValueInConfiguration_e: 1 the active configuration only, else all;
        /// returns swSetValueReturnStatus_e.</summary>
        public int SetSystemValue3(double NewValue, int WhichConfigurations, object Config_names)
        {
            if (Data.ReadOnly || Data.Driven)
                return (int)swSetValueReturnStatus_e.swSetValue_Failure;
            if (WhichConfigurations == (int)swSetValueInConfiguration_e.swSetValue_InThisConfiguration && !string.IsNullOrEmpty(document.Data.ActiveConfiguration))
            {
                Data.ConfigurationValues.RemoveAll(v => v.Name == document.Data.ActiveConfiguration);
                Data.ConfigurationValues.Add(new PropertyData { Name = document.Data.ActiveConfiguration, Value = NewValue.ToString("R", CultureInfo.InvariantCulture) });
                document.Dirty = true;
            }
            else
                SystemValue = NewValue;
            return (int)swSetValueReturnStatus_e.swSetValue_Successful;
        }

        /// <summary>swDimensionParamType_e: an angular dimension's value is an angle, any
        /// other's a length.</summary>
        public new int GetType() => Data.DimensionType == (int)swDimensionType_e.swAngularDimension
            ? (int)swDimensionParamType_e.swDimensionParamTypeDoubleAngular
            : (int)swDimensionParamType_e.swDimensionParamTypeDoubleLinear;

        /// <summary>A chamfer's length (its value) and angle (its second dimension's value), in
        /// metres and radians; false for any other dimension.</summary>
        public bool GetSystemChamferValues(ref double Length, ref double Angle)
        {
            if (Data.DimensionType != (int)swDimensionType_e.swChamferDimension || Data.SecondDimension == null)
                return false;
            Length = GetSystemValue2("");
            Angle = Data.SecondDimension.Value;
            return true;
        }

        /// <summary>The value in the named configuration in the document's units (the stand-in's
        /// documents are metric): degrees for an angle, millimetres for a length.</summary>
        public double GetValue2(string ConfigName) =>
            GetSystemValue2(ConfigName) * (GetType() == (int)swDimensionParamType_e.swDimensionParamTypeDoubleAngular ? 180 / System.Math.PI : 1000);
    }
}
