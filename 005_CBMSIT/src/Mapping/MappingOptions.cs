/*
 * Saves and loads the mapping options as one binary-serialized MappingOptions object. Serialize
 * copies the four option groups into a fresh object and includes the user data only when asked.
 * DeSerialize reads the file through a binder that limits which types the stream may create. When
 * no file exists at the path, DeSerialize builds defaults from each option type's DefaultOptions,
 * writes them to that path, then returns them.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.IO;
using CBMSIT.UserData;


namespace CBMSIT.Mapping
{
    /// <summary>
    /// BinaryFormatter needs this attribute on MappingOptions and on every object type reachable
    /// from its fields, or serialization fails.
    /// </summary>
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
            // A new object is filled instead of writing options itself, so leaving out the user
            // data does not clear Userdata on the caller's object.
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
                // Closing in finally releases the file handle whether or not serialization throws.
                fs.Close();
            }
        }

        public static MappingOptions DeSerialize(string path)
        {
            MappingOptions options;
            if (System.IO.File.Exists(path))
            {
                BinaryFormatter bFormatter = new BinaryFormatter();
                // The binder must be set before Deserialize runs, so that every type name in the
                // stream goes through OptionsBinder.BindToType; any unlisted type stops the read
                // with a SerializationException.
                bFormatter.Binder = new OptionsBinder();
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
                // The defaults are saved at once without user data, so Userdata stays null here
                // and the next call reads this same file from disk.
                options = new MappingOptions();
                options.DisturbanceTypeOptions = DisturbanceTypeMapping.DefaultOptions;
                options.NonForestOptions = NonForestOptions.DefaultOptions;
                options.SpatialUnitOptions = SpatialUnitOptions.DefaultOptions;
                options.SpeciesOptions = SpeciesOptions.DefaultOptions;
                Serialize(path, options, false);
            }
            return options;
        }

        /// <summary>
        /// Lets an options file bring back only the types of the options graph: MappingOptions and the types of its fields.
        /// </summary>
        private class OptionsBinder : SerializationBinder
        {
            /// <summary>
            /// Closed generic types are listed one by one, because the stream names each collection
            /// by its full generic type name. Dictionary fields also serialize their equality
            /// comparer, so the default comparer types for string and int keys are listed too.
            /// </summary>
            private static readonly Type[] AllowedTypes = new Type[] {
                typeof(MappingOptions), typeof(NonForestOptions), typeof(DisturbanceTypeMapping), typeof(SpatialUnitOptions),
                typeof(SpatialUnitClassifierMode), typeof(SpeciesOptions), typeof(UserDataSet), typeof(Classifier),
                typeof(ClassifierValue), typeof(ClassifierAggregate), typeof(AgeClass), typeof(DisturbanceType),
                typeof(DisturbanceEvent), typeof(TargetType), typeof(SortType), typeof(CanFireParameter),
                typeof(TransitionRule), typeof(Inventory), typeof(InitializedInventory), typeof(Yield),
                typeof(List<Classifier>), typeof(List<ClassifierValue>), typeof(List<ClassifierAggregate>), typeof(List<AgeClass>),
                typeof(List<DisturbanceType>), typeof(List<DisturbanceEvent>), typeof(List<TransitionRule>), typeof(List<Inventory>),
                typeof(List<InitializedInventory>), typeof(List<Yield>), typeof(List<double>),
                typeof(Dictionary<string, string>), typeof(KeyValuePair<string, string>), EqualityComparer<string>.Default.GetType(),
                typeof(Dictionary<int, string>), typeof(KeyValuePair<int, string>), EqualityComparer<int>.Default.GetType()
            };

            /// <summary>
            /// Only the type's FullName is compared; assemblyName is not checked. A match returns
            /// the listed local type, and a name with no match throws instead of returning null.
            /// </summary>
            public override Type BindToType(string assemblyName, string typeName)
            {
                foreach (Type type in AllowedTypes)
                {
                    if (type.FullName == typeName)
                    {
                        return type;
                    }
                }
                throw new SerializationException("An options file may not hold the type " + typeName);
            }
        }
    }
}
