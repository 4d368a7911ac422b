using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Data.SqlClient;
using System.Globalization;
using System.Reflection;

namespace Business
{
    /// <summary>
    /// Runs the app's stored procedures on the connection string "Conexion" and turns the rows
    /// they return into entities, column by column, into the property of the same name.
    /// </summary>
    public static class Datos
    {
        public static string Conexion
        {
            get { return ConfigurationManager.ConnectionStrings["Conexion"].ConnectionString; }
        }

        /// <summary>A filter value: one left out (null) is "T", which matches all.</summary>
        public static SqlParameter Filtro(string nombre, object valor)
        {
            return new SqlParameter(nombre, valor ?? "T");
        }

        /// <summary>A value to store: one left out is stored as NULL.</summary>
        public static SqlParameter Entrada(string nombre, object valor)
        {
            return new SqlParameter(nombre, valor ?? DBNull.Value);
        }

        public static List<T> Consultar<T>(string procedimiento, params SqlParameter[] parametros) where T : new()
        {
            return Consultar<T>(CommandType.StoredProcedure, procedimiento, parametros);
        }

        /// <summary>Runs a procedure or SQL text with its parameters and returns its rows as T.</summary>
        public static List<T> Consultar<T>(CommandType tipo, string comando, params SqlParameter[] parametros) where T : new()
        {
            using (SqlConnection cn = new SqlConnection(Conexion))
            using (SqlCommand cmd = new SqlCommand(comando, cn))
            {
                cmd.CommandType = tipo;
                cmd.Parameters.AddRange(parametros);
                DataTable tabla = new DataTable();
                new SqlDataAdapter(cmd).Fill(tabla);
                return Convertir<T>(tabla);
            }
        }

        /// <summary>Runs an insert procedure and returns the new ID from its output parameter.</summary>
        public static string Insertar(string procedimiento, string salida, params SqlParameter[] parametros)
        {
            using (SqlConnection cn = new SqlConnection(Conexion))
            using (SqlCommand cmd = new SqlCommand(procedimiento, cn))
            {
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.Parameters.AddRange(parametros);
                cmd.Parameters.Add(new SqlParameter(salida, SqlDbType.Int) { Direction = ParameterDirection.Output });
                cn.Open();
                cmd.ExecuteNonQuery();
                return Convert.ToString(cmd.Parameters[salida].Value);
            }
        }

        public static List<T> Convertir<T>(DataTable tabla) where T : new()
        {
            List<T> lista = new List<T>();
            foreach (DataRow fila in tabla.Rows)
            {
                T item = new T();
                foreach (DataColumn columna in tabla.Columns)
                {
                    PropertyInfo propiedad = typeof(T).GetProperty(columna.ColumnName, BindingFlags.Public | BindingFlags.Instance | BindingFlags.IgnoreCase);
                    if (propiedad == null || !propiedad.CanWrite || fila.IsNull(columna))
                        continue;
                    propiedad.SetValue(item, Convert.ChangeType(fila[columna], propiedad.PropertyType, CultureInfo.InvariantCulture));
                }
                lista.Add(item);
            }
            return lista;
        }
    }
}
