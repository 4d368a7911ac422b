using System;
using System.Collections.Generic;
using System.Data;
using FuncionesGenerales10;

namespace Business.Casa
{
    public class BusinessBic
    {
        /// <summary>Runs the SQL text it is given, as it is, and returns its rows as T.</summary>
        public List<T> F_DsBic_Grupo<T>(string sQuery) where T : new()
        {
            DataSet ds = new Operaciones_SQL().TraeDataSetSQL(sQuery, Datos.Conexion);
            DataTable tabla = ds.Tables[0];
            if (tabla.TableName == "ERROR" && Convert.ToString(tabla.Rows[0]["CODIGO"]) == "0")
                throw new Exception(Convert.ToString(tabla.Rows[0]["MENSAJE"]));
            return Datos.Convertir<T>(tabla);
        }
    }
}
