' Provides one shared DAO engine that the conversion opens databases through.
Option Strict Off
Option Explicit On
Module UpgradeSupport
    Friend DAODBEngine_definst As DAO.DBEngine = New DAO.DBEngine()
End Module
