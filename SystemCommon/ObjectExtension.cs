/*
 * Gives every object a DeepClone extension that serializes the value with BinaryFormatter into a
 * memory stream, rewinds it and deserializes a new object graph. The value and everything it
 * references must be serializable, or Serialize throws.
 */
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace SystemCommon
{
    [StandardModule]
    public static class ObjectExtension
    {
        /// <summary>
        /// シリアル化で深いコピーを作成します。
        /// </summary>
        public static T DeepClone<T>(this T src)
        {
            T result;
            using (MemoryStream memoryStream = new MemoryStream())
            {
                BinaryFormatter binaryFormatter = new BinaryFormatter();
                binaryFormatter.Serialize(memoryStream, src);
                memoryStream.Seek(0L, SeekOrigin.Begin);
                result = Conversions.ToGenericParameter<T>(binaryFormatter.Deserialize(memoryStream));
            }
            return result;
        }
    }
}
