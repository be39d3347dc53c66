' Holds the one shared settings object, loaded from disk on first use.
Option Strict Off
Option Explicit On

Imports System.Security.Cryptography
Imports Xero.NetStandard.OAuth2.Models

Module MyAppSettingsModule

    Friend g_AppSettings As clsSettings = clsSettings.LoadSettings()

End Module
