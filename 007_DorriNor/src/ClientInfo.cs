/*
 * Holds one client's record: a client id, an integer code and a string-to-string property map.
 * Equality and hashing use only the client id. Clone copies the record into a new instance with a
 * new map.
 */
using System;
using System.Collections.Generic;

internal sealed class ClientInfo
{
    private Guid clientId;
    private Int32 code;
    private Dictionary<String, String> properties;

    public ClientInfo()
    {
        SetProperties(new Dictionary<String, String>());
    }

    public Guid GetClientId()
    {
        return clientId;
    }

    public void SetClientId(Guid clientId)
    {
        this.clientId = clientId;
    }

    public Int32 GetCode()
    {
        return code;
    }

    public void SetCode(Int32 code)
    {
        this.code = code;
    }

    public Dictionary<String, String> GetProperties()
    {
        return properties;
    }

    public void SetProperties(Dictionary<String, String> properties)
    {
        this.properties = properties;
    }

    /// <summary>
    /// Only the client id decides equality, so the code and the properties are ignored. For
    /// example, two records with the same id and codes 1 and 2 are equal. GetHashCode hashes the
    /// same id, so the two methods agree.
    /// </summary>
    public override Boolean Equals(Object obj)
    {
        if (obj != null && GetType() == obj.GetType())
        {
            ClientInfo other = (ClientInfo)obj;
            return other.GetClientId().Equals(this.GetClientId());
        }
        return false;
    }

    public override Int32 GetHashCode()
    {
        return GetClientId().GetHashCode();
    }

    /// <summary>
    /// The copy gets its own dictionary, built with the default comparer whatever comparer the
    /// source map used. Adding or removing keys on the clone leaves the source untouched. Passing a
    /// null state throws when its getters are called.
    /// </summary>
    public static ClientInfo Clone(ClientInfo state)
    {
        ClientInfo clone = new ClientInfo();
        clone.SetClientId(state.GetClientId());
        clone.SetCode(state.GetCode());
        foreach (KeyValuePair<String, String> item in state.GetProperties())
        {
            clone.GetProperties()[item.Key] = item.Value;
        }
        return clone;
    }
}
