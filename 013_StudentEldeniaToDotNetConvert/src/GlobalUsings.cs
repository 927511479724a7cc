// Classes that other parts hold: ClsKekka (002, compiled here), ClsIni/ClsIniSettings (001),
// ClsUtility and ClsTblReCal (009).
global using FeeEldeniaToDotNetConvert.Cls;
global using Converter.Ini;
global using ClsUtility = PrjStudent.Lib.ClsUtility;
global using ClsTblReCal = PrjStudent.Lib.ClsTblReCal;
