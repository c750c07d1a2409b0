/*
 * Converts objects to and from JSON text with DataContractJsonSerializer. Both directions go
 * through an in-memory byte buffer in UTF-8, so text written by ToJsJson can be read back by
 * FromJsonTo for the same type.
 */
using System.IO;
using System.Text;
using System.Runtime.Serialization.Json;namespace Weather.JsonSerializer
{
    public class JsonSerializerHelper
    {
		/// <summary>
        /// ½«¶ÔÏóÐòÁÐ»¯ÎªJSON×Ö·û´®£¬×¢ÒâµÈºÅ×ó±ßÎªDataContactJsonSerializer
        /// </summary>
        /// <param name="item">ÐèÒªÐòÁÐ»¯µÄ¶ÔÏó</param>
        /// <returns>ÐòÁÐ»¯ºóµÄJSON×Ö·û´®</returns>
        public static string ToJsJson(object item)
        {
            // The serializer is built for the runtime type of item, so a derived instance is
            // written with its own contract. A null item throws here, before anything is written.
            DataContractJsonSerializer js = new DataContractJsonSerializer(item.GetType());
            using (MemoryStream msObj = new MemoryStream())
            {
                //½«ÐòÁÐ»¯Ö®ºóµÄJSON¸ñÊ½Êý¾ÝÐ´ÈëMemoryStreamÖÐ
                js.WriteObject(msObj, item);
                StringBuilder sbJson = new StringBuilder();
                // The buffer holds the bytes that WriteObject produced, and decoding them as UTF-8
                // gives the returned JSON string.
                sbJson.Append(Encoding.UTF8.GetString(msObj.ToArray()));
                return sbJson.ToString();
            }
        }
        /// <summary>
        /// ½«JSON×Ö·û´®Äæ»¯Îª¶ÔÐÎ
        /// </summary>
        /// <typeparam name="T">¶ÔÏóÀàÐÍ</typeparam>
        /// <param name="jsonString">JSON×Ö·û´®</param>
        /// <returns>Âú×ãÇëÇó×ÊÔ´ÀàÐÍµÄ¶ÔÏó</returns>
        public static T FromJsonTo<T>(string jsonString)
        {
            //½«ÐèÒªÄæ»¯µÄ×Ö·û´®×ª»»ÎªMemoryStreamÀàÐÍ
            DataContractJsonSerializer ds = new DataContractJsonSerializer(typeof(T));
            // The text is encoded to UTF-8 bytes, the same encoding used on the write side, so
            // ReadObject sees the bytes ToJsJson would have produced.
            MemoryStream ms = new MemoryStream(Encoding.UTF8.GetBytes(jsonString));
            // ReadObject returns object, so the cast is needed; the serializer was created for
            // typeof(T), so the result is a T.
            T obj = (T)ds.ReadObject(ms);
            ms.Close();
            return obj;
        }

    }
}
