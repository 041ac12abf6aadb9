#!/usr/bin/env bash
# Builds and starts the program with the stand-ins from stubs/: the update and feedback server
# (HTTP on 127.0.0.1:8380, its TCP service on 8381), and k2pdfopt.exe, k2updater.exe and
# tartool.exe beside the program. The program's server list address is pointed at the stand-in
# server, and a first start's k2pdfopt path at k2pdfopt.exe.
set -e
cd "$(dirname "$0")"
export LANG=en_US.ISO-8859-1 LC_ALL=en_US.ISO-8859-1 MONO_IOMAP=all
for p in src stubs/jwserver stubs/k2pdfopt stubs/k2updater stubs/tartool; do dotnet build -nologo -v q "$p" >/dev/null; done
app=src/bin/Debug/net48
cp stubs/k2pdfopt/bin/Debug/net48/k2pdfopt.exe stubs/k2updater/bin/Debug/net48/k2updater.exe stubs/tartool/bin/Debug/net48/tartool.exe "$app"/
cp -n stubs/k2updater/bin/Debug/net48/*.dll "$app"/
sed -i 's#https://servers.example/servers/#http://127.0.0.1:8380/servers/#' "$app/k2pdfoptgui20.exe.config"
[ -f "$app/config.ini" ] || printf '[Options]\nk2path=%s\n' "$PWD/$app/k2pdfopt.exe" > "$app/config.ini"

# What the server offers: the program as built as the update, and Tesseract's language data.
data=stubs/jwserver/data
tar -czf "$data/update.tar.gz" -C "$app" k2pdfoptgui20.exe
tess=$(mktemp -d) && mkdir -p "$tess/tesseract-ocr/tessdata" "$data/tesseract"
for lang in eng osd; do
  cp /usr/share/tesseract-ocr/5/tessdata/$lang.traineddata "$tess/tesseract-ocr/tessdata/"
  tar -czf "$data/tesseract/$lang.tar.gz" -C "$tess" tesseract-ocr/tessdata/$lang.traineddata
done
rm -rf "$tess"

mono stubs/jwserver/bin/Debug/net48/jwserver.exe "$data" 8380 &
server=$!
trap 'kill $server' EXIT
(cd "$app" && mono k2pdfoptgui20.exe)
