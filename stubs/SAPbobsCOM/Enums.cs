// Stand-in for the SAP Business One DI API: the enums the project uses, with the DI API's numbers.
namespace SAPbobsCOM
{
    public enum BoDataServerTypes
    {
        dst_MSSQL = 1,
        dst_DB_2 = 2,
        dst_SYBASE = 3,
        dst_MSSQL2005 = 4,
        dst_MAXDB = 5,
        dst_MSSQL2008 = 6,
        dst_MSSQL2012 = 7,
        dst_MSSQL2014 = 8,
        dst_HANADB = 9,
        dst_MSSQL2016 = 10,
        dst_MSSQL2017 = 11,
        dst_MSSQL2019 = 15,
        dst_MSSQL2022 = 17
    }

    public enum BoObjectTypes
    {
        BoRecordset = 300,
        BoBridge = 305
    }

    public enum BoYesNoEnum
    {
        tNO = 0,
        tYES = 1
    }

    public enum BoWfTransOpt
    {
        wf_RollBack = 0,
        wf_Commit = 1
    }
}
