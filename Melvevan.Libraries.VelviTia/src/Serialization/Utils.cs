/*
 * Turns objects into strings and back, either as indented JSON through Newtonsoft.Json or as
 * base64 of BinaryFormatter output; GZip-and-base64 compression is a separate step.
 * DeserializeObject chooses XML, binary or JSON reading from how the text starts. Binary and JSON
 * reads go through DefaultSerializationBinder, which rewrites some type names and refuses types
 * outside a fixed set. SerializeObject and DeserializeObject catch failures and keep them in
 * LastError for the caller to check after each call; BinarySerializeObject and
 * BinaryDeserializeObject record failures and also rethrow them.
 */
using Newtonsoft.Json;
using System;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Text;
using System.Xml.Serialization;

namespace Melvevan.Libraries.VelviTia.Serialization
{
    public class Utils
    {
        /// <summary>
        /// ThreadStatic, so each thread sees only the errors from its own calls.
        /// </summary>
        [ThreadStatic]
        static private Exception m_eLastError = null;
        /// <summary>
        /// Null after a successful SerializeObject or DeserializeObject, since both clear it first.
        /// </summary>
        static public Exception LastError { get { return m_eLastError; } }

        /// <summary>
        /// Writes nothing when serializing fails, so an existing file stays as it was; errors from
        /// WriteAllText are not caught.
        /// </summary>
        static public void Save(string sFileName, object oObj, bool asBinary = false, bool compressed = false)
        {
            string sString = SerializeObject(oObj, asBinary,false,false);

            if (LastError == null)
            {
                File.WriteAllText(sFileName, sString);
            }
        }

        /// <summary>
        /// File errors propagate. Text that fails to parse gives null and sets LastError.
        /// </summary>
        static public T Load<T>(string sFileName, SerializationBinder binaryBinder = null ) 
        {
            string sString = File.ReadAllText(sFileName);

            T oObj = DeserializeObject<T>(sString,binaryBinder);

            return oObj;
        }

        /// <summary>
        /// On failure, returns whatever was built so far (usually an empty string) and sets
        /// LastError.
        /// </summary>
        static public string SerializeObject(object oObj, bool asBinary = false, bool compressed = false, bool saveTypes = false)
        {
            m_eLastError = null;
            string sStr = string.Empty;
            try
            {
                if (asBinary)
                {
                    using (MemoryStream ms = new MemoryStream())
                    {
                        //grab a binary formatter and let it do its thing
                        System.Runtime.Serialization.Formatters.Binary.BinaryFormatter bf = new System.Runtime.Serialization.Formatters.Binary.BinaryFormatter();
                        bf.Serialize(ms, oObj);
                        sStr = Convert.ToBase64String(ms.ToArray());  //creates a string for easy portability
                    }
                }
                else
                {
                    JsonSerializerSettings serializerSettings = new JsonSerializerSettings();

                    if (saveTypes)
                        serializerSettings.TypeNameHandling = TypeNameHandling.All;
                    else
                        serializerSettings.TypeNameHandling = TypeNameHandling.Auto;

                    sStr = Newtonsoft.Json.JsonConvert.SerializeObject(oObj, Newtonsoft.Json.Formatting.Indented, serializerSettings);
                }

                // DeserializeObject does not recognise compressed output, so DeCompress must run
                // on it first.
                if (compressed && !string.IsNullOrEmpty(sStr))
                {
                    sStr = Compress(sStr);
                }
            }
            catch (Exception ex)
            { m_eLastError = ex; }


            return sStr;
        }

        /// <summary>
        /// Encodes the text as UTF-8, gzips it, then converts it to base64.
        /// </summary>
        static public string Compress(string input)
        {
            string sReturn = input;

            byte[] oCompressedStr = System.Text.Encoding.UTF8.GetBytes(input);

            using (MemoryStream ms = new MemoryStream())
            {
                // The GZipStream is disposed before ToArray so that its final block and trailer
                // are in the buffer; reading earlier would give truncated data.
                using (System.IO.Compression.GZipStream dZip = new System.IO.Compression.GZipStream(ms, System.IO.Compression.CompressionMode.Compress))
                {
                    dZip.Write(oCompressedStr, 0, oCompressedStr.Length);
                }
                
                var returnData = ms.ToArray();

                sReturn = Convert.ToBase64String(returnData);
            }

            return sReturn;
        }

        /// <summary>
        /// Undoes Compress. Input that is not base64 throws FormatException, which is not caught
        /// here.
        /// </summary>
        static public string DeCompress(string input)
        {
            string sReturn = input;

            byte[] oCompressedStr = Convert.FromBase64String(input);

            using (MemoryStream dStream = new MemoryStream(oCompressedStr))
            {
                using (GZipStream unzipStrm = new GZipStream(dStream, System.IO.Compression.CompressionMode.Decompress))
                {

                    using (StreamReader dReader = new StreamReader(unzipStrm))
                    {
                        sReturn = dReader.ReadToEnd();
                    }
                }
            }

            return sReturn;
        }

        static public T DeserializeObject<T>(string sStr, SerializationBinder binaryBinder = null)
        {
            return (T)DeserializeObject(sStr,typeof(T),binaryBinder);
        }

        /// <summary>
        /// Null or empty text returns null with LastError cleared.
        /// </summary>
        static public object DeserializeObject(string sStr, Type oType, SerializationBinder binaryBinder = null)
        {
            object oObj = null;
            m_eLastError = null;

            try
            {
                if (string.IsNullOrEmpty(sStr))
                    return oObj;

                // XML is read with an XmlSerializer for oType, without the binder.
                if (sStr.StartsWith("<?xml"))
                {
                    using (StringReader sReader = new StringReader(sStr))
                    {
                        XmlSerializer oSerializer = new XmlSerializer(oType);
                        oObj = oSerializer.Deserialize(sReader);

                    }
                }
                else if (sStr.StartsWith("AAEAAAD") )
                {
                    // Text that starts with this prefix is taken as base64 binary-formatter data.
                    using (MemoryStream oSerializationStream = new MemoryStream(Convert.FromBase64String(sStr)))
                    {
                        var oBinaryFormatter = new System.Runtime.Serialization.Formatters.Binary.BinaryFormatter();

                        // With no binder given, a binder limited to the fixed set plus oType's
                        // assembly is used.
                        if( binaryBinder == null )
                            binaryBinder = new DefaultSerializationBinder(oType);

                        oBinaryFormatter.Binder = binaryBinder;
                        
                        oObj = oBinaryFormatter.Deserialize(oSerializationStream);
                    }
                }
                else
                {
                    // TypeNameHandling.Auto honours $type entries in the text, so the binder
                    // checks each one before an object of that type is created.
                    var warnSerializer = new Newtonsoft.Json.JsonSerializerSettings { TypeNameHandling = TypeNameHandling.Auto, SerializationBinder = new DefaultSerializationBinder(oType) };
                    oObj = Newtonsoft.Json.JsonConvert.DeserializeObject(sStr, oType, warnSerializer);

                }

            }
            catch (Exception ex)
            {
                // A failure leaves null and puts the exception in LastError. The generic overload
                // then casts null, which throws for value types.
                m_eLastError = ex;
                oObj = null;
            }

            return oObj;
        }

        /// <summary>
        /// Runs the same binary steps as SerializeObject, but rethrows failures after recording
        /// them.
        /// </summary>
        static public string BinarySerializeObject(object oObj)
        {
            System.IO.MemoryStream ms = null;

            string sStr = string.Empty;

            try
            {
                m_eLastError = null;

                ms = new System.IO.MemoryStream();

                //grab a binary formatter and let it do its thing
                System.Runtime.Serialization.Formatters.Binary.BinaryFormatter bf = new System.Runtime.Serialization.Formatters.Binary.BinaryFormatter();
                bf.Serialize(ms, oObj);
                sStr = System.Convert.ToBase64String(ms.ToArray());  //creates a string for easy portability
            }
            catch (Exception ex)
            {
                m_eLastError = ex;
                oObj = null;
                throw;
            }
            finally
            {
                // ms is created before anything that can throw, so it is not null here.
                ms.Close();
            }

            return sStr;
        }

        static public T BinaryDeserializeObject<T>(string sStr, SerializationBinder oBinder = null)
        {
            System.IO.MemoryStream ms = null;
            T oReturn = default(T);

            try
            {
                // Only exactly "" is skipped and returns default(T); null reaches FromBase64String
                // and throws.
                if (sStr != "")
                {
                    ms = new System.IO.MemoryStream(System.Convert.FromBase64String(sStr));

                    var bf = new System.Runtime.Serialization.Formatters.Binary.BinaryFormatter();

                    // A binder from the caller takes precedence; otherwise the fixed-set binder
                    // for T is used.
                    bf.Binder = oBinder ?? new DefaultSerializationBinder(typeof(T));
                    oReturn = (T)bf.Deserialize(ms);
                }
            }
            catch (Exception ex)
            {
                m_eLastError = ex;
                oReturn = default(T);
                throw;
            }
            finally
            {
                // ms stays null when the string was empty.
                if (ms != null)
                    ms.Close();
            }

            return oReturn;
        }

    }

    /// <summary>
    /// Binds the type names in binary and JSON data, after mapping the names older versions wrote.
    /// As the template manager's image binder does, it refuses any type such data doesn't hold:
    /// only values, strings, the System.Collections types, the SOLVEREX and Melvevan libraries' types
    /// and those of the assembly of the type being read come through.
    /// </summary>
    public sealed class DefaultSerializationBinder : SerializationBinder, Newtonsoft.Json.Serialization.ISerializationBinder
    {
        /// <summary>
        /// One extra assembly whose types are allowed; null when there is none.
        /// </summary>
        private readonly Assembly _expectedAssembly;

        /// <summary>
        /// Without an expected type, only the fixed set in IsAllowed passes.
        /// </summary>
        public DefaultSerializationBinder() { }

        public DefaultSerializationBinder(Type expectedType)
        {
            // Core library types such as string or int don't add their assembly; otherwise every
            // core library type would pass.
            if (expectedType.Assembly != typeof(object).Assembly)
                _expectedAssembly = expectedType.Assembly;
        }

        public override Type BindToType(string assemblyName, string typeName)
        {
            Type oType = null;

            // Names are rewritten before lookup, for example "SOLVEREX.Two.Libraries.X" becomes
            // "SOLVEREX.Libraries.X".
            typeName = typeName.Replace("SOLVEREX.Two.Libraries", "SOLVEREX.Libraries");
            typeName = typeName.Replace("SOLVEREX.Libraries.GenXConnectors.CustomProperties.CustomPropertyCollection", "SOLVEREX.Libraries.GenXConnectors.CustomPropertyCollection");

            if (typeName.StartsWith("Spicy.ORM"))
            {
                typeName = typeName.Replace("Spicy.ORM", "Spicy.ORM");

                // Any Spicy.ORM type is looked up in that assembly, whatever assembly the data
                // names.
                assemblyName = "Spicy.ORM";
            }

            // Type.GetType returns null for a name that doesn't resolve, and that is refused like
            // a disallowed type.
            oType = Type.GetType(String.Format("{0}, {1}", typeName, assemblyName));
            // Throwing here stops the formatter or JSON reader before an object of the type is
            // created.
            if (oType == null || !IsAllowed(oType))
                throw new SerializationException("Unexpected type in serialized data: " + typeName);
            return oType;
        }

        /// <summary>
        /// Arrays are checked by their element type, and closed generics by their definition and
        /// every argument. For example, in Dictionary&lt;string, List&lt;Foo&gt;&gt;, Dictionary`2
        /// and List`1 pass by namespace, string passes, and Foo passes only through its assembly.
        /// </summary>
        private bool IsAllowed(Type oType)
        {
            if (oType.IsArray)
                return IsAllowed(oType.GetElementType());
            if (oType.IsGenericType && !oType.IsGenericTypeDefinition)
                return IsAllowed(oType.GetGenericTypeDefinition()) && oType.GetGenericArguments().All(IsAllowed);

            string sAssembly = oType.Assembly.GetName().Name;
            // Assemblies pass by simple-name prefix or exact name, or by matching the expected
            // assembly.
            return oType.IsValueType || oType == typeof(string) || oType == typeof(object)
                || oType.Namespace == "System.Collections" || oType.Namespace == "System.Collections.Generic"
                || sAssembly.StartsWith("SOLVEREX.") || sAssembly.StartsWith("Melvevan.") || sAssembly == "Spicy.ORM"
                || oType.Assembly == _expectedAssembly;
        }
    }
}
