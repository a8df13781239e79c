// Stands in for OutlookDataObject (a reader of Outlook's dragged-mail data that no registry serves): GetData turns
// the FileGroupDescriptor(W) format into the dragged files' names and FileContents into one stream per file.
using System;
using System.IO;
using System.Text;
using System.Windows.Forms;

public class OutlookDataObject
{
    readonly IDataObject _data;

    public OutlookDataObject(IDataObject data) { _data = data; }

    public object GetData(string format)
    {
        switch (format)
        {
            case "FileGroupDescriptor":
            case "FileGroupDescriptorW":
                byte[] wide = Bytes(_data.GetData("FileGroupDescriptorW"));
                return wide != null ? FileNames(wide, 592, Encoding.Unicode, 520) : FileNames(Bytes(_data.GetData("FileGroupDescriptor")), 332, Encoding.Default, 260);
            case "FileContents":
                object contents = _data.GetData("FileContents");
                return contents as MemoryStream[] ?? (contents is MemoryStream one ? new[] { one } : new MemoryStream[0]);
            default:
                return _data.GetData(format);
        }
    }

    static byte[] Bytes(object data) => data is MemoryStream ms ? ms.ToArray() : data as byte[];

    /// <summary>A FILEGROUPDESCRIPTOR: the count, then one FILEDESCRIPTOR each, whose name starts at byte 72.</summary>
    static string[] FileNames(byte[] descriptor, int size, Encoding encoding, int nameBytes)
    {
        if (descriptor == null) return new string[0];
        var names = new string[BitConverter.ToInt32(descriptor, 0)];
        for (int i = 0; i < names.Length; i++)
        {
            string name = encoding.GetString(descriptor, 4 + i * size + 72, nameBytes);
            names[i] = name.Substring(0, name.IndexOf('\0') < 0 ? name.Length : name.IndexOf('\0'));
        }
        return names;
    }
}
