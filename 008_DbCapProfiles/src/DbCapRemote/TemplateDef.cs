/*
 * Abstract remotable template base that exposes only a read-write ExtractType integer.
 */
using System;
using System.ServiceModel;
using System.Data.SqlClient;

namespace DbCapRemote
{
    public abstract class TemplateDef : MarshalByRefObject
    {

        public abstract int ExtractType{get; set;}

    }
}
