#!/usr/bin/env bash
# Stand-in printer, not a real device: a CUPS queue "AmsPrintStandIn" that prints to /dev/null, made
# the default printer. AmsPrint checks the default printer's papers against a layout's page size even
# for file output, so the suite's report jobs need one. Its papers match a Windows A4 and Letter
# printer (A4 827 x 1169 hundredths of an inch). Run as root; installs CUPS when it is missing.
set -euo pipefail
if ! command -v cupsd >/dev/null 2>&1 || ! command -v lpadmin >/dev/null 2>&1; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq cups-daemon cups-client >/dev/null
fi
# Asks the scheduler itself: a killed cupsd may stay behind as a zombie that pgrep still finds, and
# `lpstat -r` exits 0 whether or not the scheduler runs.
running() { LC_ALL=C lpstat -r 2>/dev/null | grep -qx 'scheduler is running'; }
running || cupsd
for i in $(seq 50); do running && break; sleep 0.2; done
ppd=$(mktemp --suffix=.ppd)
cat >"$ppd" <<'PPD'
*PPD-Adobe: "4.3"
*FormatVersion: "4.3"
*FileVersion: "1.0"
*LanguageVersion: English
*LanguageEncoding: ISOLatin1
*PCFileName: "AMSSTAND.PPD"
*Manufacturer: "Stand-in"
*Product: "(AmsPrint Stand-in)"
*ModelName: "AmsPrint Stand-in"
*ShortNickName: "AmsPrint Stand-in"
*NickName: "AmsPrint Stand-in"
*PSVersion: "(3010.000) 0"
*LanguageLevel: "3"
*ColorDevice: True
*DefaultColorSpace: RGB
*OpenUI *PageSize/Media Size: PickOne
*OrderDependency: 10 AnySetup *PageSize
*DefaultPageSize: A4
*PageSize A4/A4: "<</PageSize[595.5 842]>>setpagedevice"
*PageSize Letter/Letter: "<</PageSize[612 792]>>setpagedevice"
*CloseUI: *PageSize
*OpenUI *PageRegion/Media Size: PickOne
*OrderDependency: 10 AnySetup *PageRegion
*DefaultPageRegion: A4
*PageRegion A4/A4: "<</PageSize[595.5 842]>>setpagedevice"
*PageRegion Letter/Letter: "<</PageSize[612 792]>>setpagedevice"
*CloseUI: *PageRegion
*DefaultImageableArea: A4
*ImageableArea A4/A4: "0 0 595.5 842"
*ImageableArea Letter/Letter: "0 0 612 792"
*DefaultPaperDimension: A4
*PaperDimension A4/A4: "595.5 842"
*PaperDimension Letter/Letter: "612 792"
PPD
lpadmin -p AmsPrintStandIn -E -v file:/dev/null -P "$ppd"
lpadmin -d AmsPrintStandIn
rm -f "$ppd"
