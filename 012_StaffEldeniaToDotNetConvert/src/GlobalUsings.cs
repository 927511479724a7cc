// The converter base stands in 013 (StudentEldeniaToDotNetConvert), ClsKekka in 002 and
// ClsIni/ClsIniSettings in 001.
global using AbstractConvert = StudentEldeniaToDotNetConvert.Convert.AbstractConvert;
global using StudentEldeniaToDotNetConvert.Lib;
global using FeeEldeniaToDotNetConvert.Cls;
global using Converter.Ini;
