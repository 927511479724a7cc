// The library holds ClsAffine twice (ClsAffine.cs and SYS/ClsAffine.cs, same members); every
// caller uses the one in TalvaTia.SYS.
global using ClsAffine = TalvaTia.SYS.ClsAffine;
