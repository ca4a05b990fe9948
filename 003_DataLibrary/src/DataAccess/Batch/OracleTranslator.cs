using System.Collections.Generic;
using System.Linq;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using System.Reflection;

namespace DataLibrary.DataAccess.Batch
{
    public class OracleTranslator
    {
        public static void TranslateSqlScriptToOracleScript(Assembly assembly, string fileName)
        {
            TranslateSqlScriptToOracleScript(assembly, fileName, WhatToDo.DoSetData);
        }

        public static void TranslateSqlScriptToOracleScript(Assembly assembly, string fileName, WhatToDo whatToDo)
        {
            List<WritableTuplet<string, string, bool>> oracleStringsToBeRemoved = new List<WritableTuplet<string, string, bool>>()
            {
                WritableTuplet<string,string,bool>.Create("*CREATE DATABASE *", "", false),//Remove create database statements
                WritableTuplet<string,string,bool>.Create("*ALTER DATABASE *", "", false),//Remove alter database statements
                WritableTuplet<string,string,bool>.Create("*IF (1 = FULLTEXTSERVICEPROPERTY('IsFullTextInstalled'))*", "", false),//Remove Fulltext references
                WritableTuplet<string,string,bool>.Create("* CHECK CONSTRAINT *", "", false),//Remove set check constraints
                WritableTuplet<string,string,bool>.Create("SET *", "", false),//Remove set statemetns
                WritableTuplet<string,string,bool>.Create("USE *", "", false),//Remove use statemetns
                WritableTuplet<string,string,bool>.Create("WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]", "", false),//Remove index references
                WritableTuplet<string,string,bool>.Create(" ASC\n", "", false),//Remove sorting statemetns
                WritableTuplet<string,string,bool>.Create(" DESC\n", "", false),//Remove sorting statemetns
                WritableTuplet<string,string,bool>.Create(" ASC,", ",", false),//Remove sorting statemetns
                WritableTuplet<string,string,bool>.Create(" DESC,", ",", false),//Remove sorting statemetns
                WritableTuplet<string,string,bool>.Create(" ASC", "", false),//Remove sorting statemetns
                WritableTuplet<string,string,bool>.Create(" DESC", "", false),//Remove sorting statemetns
                WritableTuplet<string,string,bool>.Create(" WITH CHECK ADD ", " ADD ", false),//Remove checking option
                WritableTuplet<string,string,bool>.Create("ON [PRIMARY]", "", false),//remove references to primary filegroup
                WritableTuplet<string,string,bool>.Create("PRIMARY KEY CLUSTERED", "PRIMARY KEY", false),//remove references to clustering
                WritableTuplet<string,string,bool>.Create("[numeric]", "NUMBER", false),//Translate to oracle data types
                WritableTuplet<string,string,bool>.Create("[int]", "NUMBER", false),//Translate to oracle data types
                WritableTuplet<string,string,bool>.Create("[decimal]", "NUMBER", false),//Translate to oracle data types
                WritableTuplet<string,string,bool>.Create("[datetime]", "date", false),//Translate to oracle data types
                WritableTuplet<string,string,bool>.Create("[varchar]", "VARCHAR2", false),//Translate to oracle data types
                WritableTuplet<string,string,bool>.Create("[dbo].", "", false)  //Remove schema references
            };
            BatchDataBaseUtility.ExecuteResourceFileStepByStep(assembly, whatToDo, true, fileName, "[", "]", "\nGO\n", "\nGO", (WritableTuplet<string, string, bool>[])null, oracleStringsToBeRemoved.ToArray());
        }
    }
}
