using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;

namespace Business.Casa
{
    public class BusinessBic
    {
        /// <summary>Runs the SQL text it is given, with its parameters, and returns its rows as T.</summary>
        public List<T> F_DsBic_Grupo<T>(string sQuery, params SqlParameter[] parametros) where T : new()
        {
            return Datos.Consultar<T>(CommandType.Text, sQuery, parametros);
        }
    }
}
