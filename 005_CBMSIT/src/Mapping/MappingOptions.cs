using System;
using System.Runtime.Serialization.Formatters.Binary;
using System.IO;
using CBMSIT.UserData;


namespace CBMSIT.Mapping
{
    [Serializable()]
    public class MappingOptions
    {
        public UserDataSet Userdata;
        public NonForestOptions NonForestOptions;
        public DisturbanceTypeMapping DisturbanceTypeOptions;
        public SpatialUnitOptions SpatialUnitOptions;
        public SpeciesOptions SpeciesOptions;
    }

    public class OptionsSerialization
    {
        public static void Serialize(string path, MappingOptions options, bool SaveUserData)
        {
            MappingOptions outOptions = new MappingOptions();
            if (SaveUserData)
            {
                outOptions.DisturbanceTypeOptions = options.DisturbanceTypeOptions;
                outOptions.NonForestOptions = options.NonForestOptions;
                outOptions.SpatialUnitOptions = options.SpatialUnitOptions;
                outOptions.SpeciesOptions = options.SpeciesOptions;
                outOptions.Userdata = options.Userdata;
            }
            else
            {
                outOptions.DisturbanceTypeOptions = options.DisturbanceTypeOptions;
                outOptions.NonForestOptions = options.NonForestOptions;
                outOptions.SpatialUnitOptions = options.SpatialUnitOptions;
                outOptions.SpeciesOptions = options.SpeciesOptions;
                outOptions.Userdata = null;
            }
            BinaryFormatter bFormatter = new BinaryFormatter();
            FileStream fs = new FileStream(path, FileMode.OpenOrCreate);
            try
            {
                bFormatter.Serialize(fs, outOptions);
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                fs.Close();
            }
        }

        public static MappingOptions DeSerialize(string path)
        {
            MappingOptions options;
            if (System.IO.File.Exists(path))
            {
                BinaryFormatter bFormatter = new BinaryFormatter();
                FileStream fs = new FileStream(path, FileMode.Open);
                try
                {
                    options = (MappingOptions)bFormatter.Deserialize(fs);
                }
                catch (Exception ex)
                {
                    throw ex;
                }
                finally
                {
                    fs.Close();
                }
            }
            else
            {
                options = new MappingOptions();
                options.DisturbanceTypeOptions = DisturbanceTypeMapping.DefaultOptions;
                options.NonForestOptions = NonForestOptions.DefaultOptions;
                options.SpatialUnitOptions = SpatialUnitOptions.DefaultOptions;
                options.SpeciesOptions = SpeciesOptions.DefaultOptions;
                Serialize(path, options, false);
            }
            return options;
        }

        
    }
}
