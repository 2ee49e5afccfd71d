#!/bin/sh
# Installs what the program reads outside out/ (on Windows its installer did this): into the machine-wide
# data folder every database template built into out/ and beside the preamp drivers in Preamps.NET
# (quasi2k.mda, SetupDefs2k.mda, the modules' X.mda, ...) and the report schemas (Reporting/*.xsd), the xml
# settings files only where missing (settings the program writes back are kept); and the preamp driver
# folders Preamps and Preamps.NET beside out/.
set -e
cd "$(dirname "$0")/out"
DEST="/usr/share/Northwind Test Systems/Quasi97"
mkdir -p "$DEST/Reporting" ../Preamps ../Preamps.NET
for f in *.mda *.mdb *.accdb ../Preamps.NET/*.mda; do if [ -e "$f" ]; then cp "$f" "$DEST/"; fi; done
cp Reporting/*.xsd "$DEST/Reporting/"
cp ISIopts.xml "$DEST/"   # the add-in catalogue: read only by the program
for f in quasi.xml UserOpts.xml; do if [ ! -e "$DEST/$f" ]; then cp "$f" "$DEST/"; fi; done
# Parts that read their own template from their own data folder (under Mono CommonApplicationData is /usr/share).
own() { mkdir -p "/usr/share/$2"; if [ -e "$1" ]; then cp "$1" "/usr/share/$2/"; fi; }
own Watlow.mda "Northwind Test Systems/Watlow96Lib"
own velvovo2010.mda "Example Instruments Co/OBSARIA"
own TELWafer/WFSetups.mdt "Northwind Metrology/TELWafer"
own EGWaferNET/WFSetups.mdt "Fabrikam Devices/EGWafer"
# WaferAutoSet's settings, which its user menu writes back: only where missing.
if [ ! -e "/usr/share/Fabrikam Devices/EGWafer/WaferAutoSet.ini" ]; then own WaferAutoSet.ini "Fabrikam Devices/EGWafer"; fi
