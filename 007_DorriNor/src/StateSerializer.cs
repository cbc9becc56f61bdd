/*
 * Converts a DeviceRegistry to and from line-oriented UTF-16 text. The writer emits a header line,
 * a count and that many device id lines, then a record count. Each record follows as its key Guid,
 * the ClientInfo client id, the code, a property count and key and value line pairs. The reader
 * consumes lines in exactly that order, and a header mismatch makes ReadRegistry return null.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;

internal sealed class StateSerializer
{
    public void WriteRegistry(System.IO.Stream store, DeviceRegistry data)
    {
        // The writer is flushed but not disposed, so the caller's stream stays open and positioned
        // after the data.
        System.IO.StreamWriter writer = new System.IO.StreamWriter(store, CreateEncoding());
        writer.WriteLine(ResourceStrings.GetString(-1914569731));
        writer.WriteLine(data.GetDeviceIds().Count.ToString());
        foreach (string v in data.GetDeviceIds())
        {
            writer.WriteLine(v);
        }

        writer.WriteLine(data.GetDeviceRecords().Count.ToString());
        foreach (System.Collections.Generic.KeyValuePair<System.Guid, ClientInfo> kv in data.GetDeviceRecords())
        {
            writer.WriteLine(kv.Key.ToString());
            writer.WriteLine(kv.Value.GetClientId());
            writer.WriteLine(kv.Value.GetCode());
            writer.WriteLine(kv.Value.GetProperties().Count);
            foreach (System.Collections.Generic.KeyValuePair<string, string> item in kv.Value.GetProperties())
            {
                writer.WriteLine(item.Key.ToString());
                writer.WriteLine(item.Value.ToString());
            }
        }

        writer.Flush();
    }

    public DeviceRegistry ReadRegistry(System.IO.Stream store)
    {
        System.IO.StreamReader reader = new System.IO.StreamReader(store, CreateEncoding());
        string lineReader = reader.ReadLine();
        // A first line other than the header returns null instead of throwing. This includes the
        // null that ReadLine gives for an empty stream.
        if (lineReader != ResourceStrings.GetString(-1914569731))
        {
            return null;
        }

        DeviceRegistry readData = new DeviceRegistry();
        string pathCountString = reader.ReadLine();
        // Convert.ToInt32 turns a null line into 0, and non-numeric text throws FormatException.
        int pathCount = System.Convert.ToInt32(pathCountString);
        readData.SetDeviceIds(new System.Collections.Generic.List<string>());
        int pathIndex = 0;
        while (pathIndex < pathCount)
        {
            string devicePath = reader.ReadLine();
            readData.GetDeviceIds().Add(devicePath);
            pathIndex++;
        }

        readData.SetDeviceRecords(new System.Collections.Generic.Dictionary<System.Guid, ClientInfo>());

        string dataentriesString = reader.ReadLine();
        int dataentires = System.Convert.ToInt32(dataentriesString);
        for (int i = 0; i < dataentires; i++)
        {
            string guidString = reader.ReadLine();
            // A null or malformed line makes the Guid constructor throw, so a truncated record
            // ends the read with an exception.
            System.Guid guid = new System.Guid(guidString);
            ClientInfo extensionSetting = new ClientInfo();

            string guidValueGuidSting = reader.ReadLine();
            extensionSetting.SetClientId(new System.Guid(guidValueGuidSting));

            string valuetypeString = reader.ReadLine();
            extensionSetting.SetCode(System.Convert.ToInt32(valuetypeString));
            string persistentCountString = reader.ReadLine();
            int persistentCount = System.Convert.ToInt32(persistentCountString);
            for (int ip = 0; ip < persistentCount; ip++)
            {
                string key = reader.ReadLine();
                string value = reader.ReadLine();
                string unconverted = value;
                // Assigning through the indexer means a repeated property key keeps its last
                // value.
                extensionSetting.GetProperties()[key] = unconverted;
            }

            // A repeated record Guid replaces the earlier record.
            readData.GetDeviceRecords()[guid] = extensionSetting;
        }

        return readData;
    }

    private static System.Text.Encoding CreateEncoding()
    {
        // Reader and writer have to agree on this encoding, UTF-16 little-endian.
        return new System.Text.UnicodeEncoding();
    }
}
