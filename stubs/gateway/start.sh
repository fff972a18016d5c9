#!/bin/bash
# Starts the SMS gateway stand-in (gateway.py, stands in for the four operators' servers) in the
# background. Unless GATEWAY_DIR (outside the repo) holds one, makes a self-signed certificate for the
# operators' https hosts there; places it in Mono's user trust store. Writes the pid to $GATEWAY_DIR/gateway.pid.
# Then run the program with http_proxy=http://127.0.0.1:${GATEWAY_PORT:-8642}.
set -e
here=$(cd "$(dirname "$0")" && pwd)
export GATEWAY_DIR=${GATEWAY_DIR:-$HOME/.cache/sms-gateway} GATEWAY_PORT=${GATEWAY_PORT:-8642}
export GATEWAY_CERT=$GATEWAY_DIR/cert.pem GATEWAY_KEY=$GATEWAY_DIR/key.pem
mkdir -p "$GATEWAY_DIR" ~/.config/.mono/new-certs/Trust
hosts=DNS:www.zennetix.com,DNS:api.clickatell.com,DNS:xml1.aspsms.com,DNS:xml2.aspsms.com
openssl x509 -noout -text -in "$GATEWAY_CERT" 2>/dev/null | grep -q xml2.aspsms.com || openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj /CN=www.zennetix.com \
  -addext subjectAltName=$hosts -keyout "$GATEWAY_KEY" -out "$GATEWAY_CERT" 2>/dev/null
cp "$GATEWAY_CERT" ~/.config/.mono/new-certs/Trust/"$(openssl x509 -hash -noout -in "$GATEWAY_CERT")".0
python3 "$here/gateway.py" >"$GATEWAY_DIR/gateway.out" 2>&1 &
echo $! >"$GATEWAY_DIR/gateway.pid"
for i in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/$GATEWAY_PORT) 2>/dev/null && break; sleep 0.1; done
echo "gateway pid $! (in $GATEWAY_DIR/gateway.pid); use http_proxy=http://127.0.0.1:$GATEWAY_PORT"
